#!/usr/bin/env bash
# Startet CynoRia (ohne Argument) oder mit "zeit" ZalsaZo unter Mono, mit dem mitgelieferten Datensatz.
# Der Datensatz wird einmal nach $QUANOBEX_DOKUMENTE (Vorgabe: ~/QuanoBex-Dokumente) kopiert;
# der Registry-Wert "Common Documents" (Mono: /etc/mono/registry) zeigt beide Programme dorthin.
set -euo pipefail
wurzel=$(cd "$(dirname "$0")" && pwd)
dokumente=${QUANOBEX_DOKUMENTE:-$HOME/QuanoBex-Dokumente}
if [ ! -d "$dokumente/QuanoBexData" ]; then
  mkdir -p "$dokumente"
  cp -r "$wurzel/002_CynoRia/data/QuanoBexData" "$dokumente/"
fi
schluessel="${MONO_REGISTRY_LM:-/etc/mono/registry/LocalMachine}/software/microsoft/windows/currentversion/explorer/shell folders"
mkdir -p "$schluessel"
printf '<values>\n<value name="Common Documents"\ntype="string">%s</value>\n</values>\n' "$dokumente" > "$schluessel/values.xml"
export MONO_IOMAP=all LANG=de_DE.UTF-8
programm=QuanoBex-RVGpremium.exe
if [ "${1:-}" = "zeit" ]; then programm=QuanoBex-Zeiterfassung.exe; shift; fi
exec mono "$wurzel/bin/$programm" "$@"
