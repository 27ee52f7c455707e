#!/bin/bash
# Stand-in for a GPS receiver on a serial port (NMEA 0183, as a USB GPS or the internal GPS of a
# tablet sends it): a pseudo-terminal pair made by socat (Debian package socat). One end is linked
# under the name a USB serial device gets on Linux, so that the program lists it among the machine's
# serial ports (FrmMDI CboCOM); the other end is fed, once a second, with the GGA and RMC sentences
# of a receiver walking slowly east from the given position.
#   bash stubs/gps/gps-start.sh [port] [latitude] [longitude]    (defaults: /dev/ttyUSB0 43.6301 3.8912)
#   bash stubs/gps/gps-start.sh stop [port]
# To be run as root (the link is made in /dev). State (pid files, feeding end) in run/gps, named
# after the port.
set -e
cd "$(dirname "$0")/../.."
if [ "$1" = stop ]; then
  port=${2:-/dev/ttyUSB0}
  st=$PWD/run/gps/$(basename "$port")
  for p in "$st.feed.pid" "$st.socat.pid"; do [ -f "$p" ] && kill "$(cat "$p")" 2>/dev/null; rm -f "$p"; done
  rm -f "$port"
  exit 0
fi
port=${1:-/dev/ttyUSB0}
lat=${2:-43.6301}
lon=${3:-3.8912}
mkdir -p run/gps
st=$PWD/run/gps/$(basename "$port")
setsid socat pty,raw,echo=0,link="$port" pty,raw,echo=0,link="$st.feed" </dev/null >/dev/null 2>&1 &
echo $! > "$st.socat.pid"
for _ in $(seq 1 50); do [ -e "$st.feed" ] && [ -e "$port" ] && break; sleep 0.1; done

# Sentence with its checksum (exclusive or of the characters between $ and *).
nmea() {
  local s=$1 c=0 i
  for ((i = 0; i < ${#s}; i++)); do c=$((c ^ $(printf '%d' "'${s:i:1}"))); done
  printf '$%s*%02X\r\n' "$s" "$c"
}
# Decimal degrees to NMEA ddmm.mmmm (or dddmm.mmmm) and hemisphere.
ddmm() {
  awk -v d="$1" -v w="$2" -v p="$3" -v n="$4" 'BEGIN { h = (d < 0) ? n : p; d = (d < 0) ? -d : d;
    g = int(d); printf "%0" w "d%07.4f,%s", g, (d - g) * 60, h }'
}
feed() {
  local k=0 t la lo
  while :; do
    t=$(date -u +%H%M%S.00)
    la=$(ddmm "$lat" 2 N S)
    lo=$(ddmm "$(awk -v x="$lon" -v k="$k" 'BEGIN { printf "%.7f", x + k * 0.00001 }')" 3 E W)
    nmea "GPGGA,$t,$la,$lo,1,08,0.9,27.0,M,49.5,M,,"
    nmea "GPRMC,$t,A,$la,$lo,0.5,90.0,$(date -u +%d%m%y),,,A"
    k=$((k + 1))
    sleep 1
  done > "$st.feed"
}
feed </dev/null >/dev/null 2>&1 &
echo $! > "$st.feed.pid"
echo "GPS : $port"
