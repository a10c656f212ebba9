#!/usr/bin/env bash
# Stand-in der Daten der Mandatsverwaltung, eines eigenen Programms des Herstellers, das hier fehlt.
# Kopiert die Mandatsordner (je einer mit dbl_bet.dat), das Archiv und Allgemein/adrdbl.dat nach
# <Dokumente>/Mandatsverwaltung und schreibt QuanoBexData/Lokal/bdmandate.ini, die CynoRia darauf
# zeigt. <Dokumente> ist das Argument, sonst $QUANOBEX_DOKUMENTE, sonst ~/QuanoBex-Dokumente (start.sh).
set -euo pipefail
dokumente=${1:-${QUANOBEX_DOKUMENTE:-$HOME/QuanoBex-Dokumente}}
ziel="$dokumente/Mandatsverwaltung"
mkdir -p "$ziel"
# wie start.sh: der Datensatz wird beim ersten Mal kopiert
[ -d "$dokumente/QuanoBexData" ] || cp -r "$(dirname "$0")/../../CynoRia/data/QuanoBexData" "$dokumente/"
cp -r "$(dirname "$0")/daten/." "$ziel/"
printf '[Mandatsverwaltung]\r\nAktmand=12-26 Alpha\r\nPfadmand=%s/\r\nPfadarchm=%s/\r\nPfadallg=%s/\r\n' \
  "$ziel/Mandate" "$ziel/Archiv" "$ziel/Allgemein" > "$dokumente/QuanoBexData/Lokal/bdmandate.ini"
echo "Mandatsverwaltung eingerichtet: $ziel"
