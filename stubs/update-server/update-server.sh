#!/bin/bash
# Stand-in of the maker's update server (stubs/update-server). Run it as root before ./start.sh:
#   sudo stubs/update-server/update-server.sh [version]
# It points the host names that frmAutoUpdate.vb names at this machine (/etc/hosts), makes a
# certificate for them that Mono trusts (update-ca-certificates, cert-sync), and serves update.txt
# ("version;notes;costs") and the stand-in setup (bin/QuanoBex-RVGpremium-Setup.exe) on
# 127.0.0.1:443. The version comes from the argument, else $QUANOBEX_UPDATE_VERSION, else 1.0.0.1
# (newer than the build's 1.0.0.0; 1.0.0.0 shows "Ihre Version ist aktuell").
# "update-server.sh --entfernen" takes the host names out of /etc/hosts again.
set -e
wurzel="$(cd "$(dirname "$0")/../.." && pwd)"
ordner="${QUANOBEX_UPDATE_ORDNER:-/var/tmp/quanobex-update}"
namen="www.kanzleisoftware.example kanzleisoftware.example"

if [ "$1" = "--entfernen" ]; then
    sed -i '/kanzleisoftware\.example/d' /etc/hosts
    exit 0
fi
version="${1:-${QUANOBEX_UPDATE_VERSION:-1.0.0.1}}"

grep -q 'kanzleisoftware\.example' /etc/hosts || echo "127.0.0.1 $namen" >> /etc/hosts

mkdir -p "$ordner/www/produkte/rvg-premium/download"
if [ ! -f "$ordner/server.pem" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 825 -subj "/CN=www.kanzleisoftware.example" \
        -addext "subjectAltName=DNS:www.kanzleisoftware.example,DNS:kanzleisoftware.example" \
        -addext "basicConstraints=critical,CA:TRUE" \
        -keyout "$ordner/server.key" -out "$ordner/server.pem" 2>/dev/null
    cp "$ordner/server.pem" /usr/local/share/ca-certificates/quanobex-update.crt
    update-ca-certificates >/dev/null
    cert-sync --quiet /etc/ssl/certs/ca-certificates.crt
fi

download="$ordner/www/produkte/rvg-premium/download"
printf '%s;%s;%s' "$version" "Version $version des Update-Server-Stand-ins." \
    "Das Update ist im Rahmen Ihres Wartungsvertrags kostenfrei." > "$download/update.txt"
if [ ! -f "$wurzel/bin/QuanoBex-RVGpremium-Setup.exe" ]; then
    dotnet build "$wurzel/stubs/update-server/Setup/Setup.vbproj" >/dev/null
fi
cp "$wurzel/bin/QuanoBex-RVGpremium-Setup.exe" "$download/QuanoBex-RVGpremium-Setup.exe"

exec python3 "$wurzel/stubs/update-server/server.py" "$ordner"
