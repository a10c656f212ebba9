#!/usr/bin/env bash
# Startet CynoRia (ohne Argument) oder mit "zeit" ZalsaZo unter Mono, mit dem mitgelieferten Datensatz.
# Der Datensatz wird einmal nach $QUANOBEX_DOKUMENTE (Vorgabe: ~/QuanoBex-Dokumente) kopiert.
# Der Registry-Wert "Common Documents" zeigt beide Programme dorthin; Mono hält die Registry dafür
# im Ordner $MONO_REGISTRY_PATH neben den Daten.
set -euo pipefail
wurzel=$(cd "$(dirname "$0")" && pwd)
dokumente=${QUANOBEX_DOKUMENTE:-$HOME/QuanoBex-Dokumente}
if [ ! -d "$dokumente/QuanoBexData" ]; then
  mkdir -p "$dokumente"
  cp -r "$wurzel/CynoRia/data/QuanoBexData" "$dokumente/"
fi
export MONO_REGISTRY_PATH="$dokumente/Registry"
schluessel="$MONO_REGISTRY_PATH/LocalMachine/software/microsoft/windows/currentversion/explorer/shell folders"
mkdir -p "$schluessel"
printf '<values>\n<value name="Common Documents"\ntype="string">%s</value>\n</values>\n' "$dokumente" > "$schluessel/values.xml"
# Ersatz der Windows-Shell (explorer.exe, xdg-open): protokolliert, was geöffnet werden soll
export PATH="$wurzel/stubs/desktop:$PATH"
export MONO_IOMAP=all LANG=de_DE.UTF-8
programm=QuanoBex-RVGpremium.exe
if [ "${1:-}" = "zeit" ]; then programm=QuanoBex-Zeiterfassung.exe; shift; fi
exec mono "$wurzel/bin/$programm" "$@"
