#!/usr/bin/env bash
# TITAN under Mono:
#   ./run.sh test    installs what is missing, builds, and runs the tests
#   ./run.sh start   starts the stand-in music service and TITAN on it
# Both run under Xvfb where there is no display.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD

packages="mono-complete xvfb xauth openssl libvlc5 libvlc-dev vlc-plugin-base vlc-plugin-visualization vlc-plugin-video-output"
missing=$(for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
dotnet build tests/Tests.vbproj -c Release -nologo -v q

# A certificate for localhost that Mono trusts, for the stand-in's secure server; a subject of its
# own, so that a certificate made before for another checkout does not stand in its place.
cert=stubs/cert
if [ ! -f $cert/localhost.pfx ]; then
  mkdir -p $cert
  openssl req -x509 -newkey rsa:2048 -nodes -keyout $cert/key.pem -out $cert/cert.pem -days 3650 \
    -subj "/O=TITAN stand-in $(date +%s%N)/CN=localhost" -addext "subjectAltName=DNS:localhost,IP:127.0.0.1" 2>/dev/null
  openssl pkcs12 -export -in $cert/cert.pem -inkey $cert/key.pem -out $cert/localhost.pfx -passout pass: \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
fi
cert-sync --user $cert/cert.pem >/dev/null

# Backslash paths as the code writes them, and ALSA's null device for LibVLC's sound.
export MONO_IOMAP=all ALSA_CONFIG_PATH=$root/stubs/asound.conf
display() {
  if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a -s "-screen 0 1600x1000x24" "$@"; fi
}

case "${1:-}" in
  test)
    display mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
      tests/bin/Release/net48/Tests.dll -noappdomain ;;
  start)
    port=18443
    mono stubs/bin/Release/net48/StandIn.exe stubs/StandIn.xml $cert/localhost.pfx $port $((port + 1)) &
    trap "kill $!" EXIT
    bin=src/bin/Release/net48
    sed -e "s#wss://mod.server.example#wss://localhost:$port/#" \
        -e "s#https://stream.media.example/#http://localhost:$((port + 1))/#" \
        -e "s#https://login.server.example/#https://localhost:$port/login#" src/App.config > $bin/TITAN.exe.config
    cd $bin && display mono TITAN.exe ;;
  *)
    echo "usage: $0 test|start" >&2
    exit 2 ;;
esac
