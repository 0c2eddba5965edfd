#!/usr/bin/env bash
# Starts the stand-ins of stubs/ in the background (the HTTP stand-in, http_standin.py, on a free
# port, or on $HTTP_STANDIN_PORT; the FTP server; the GPS receiver stand-in when GPS_STANDIN_MODE
# is set) and writes their ports and pids to
# $STANDINS_DIR/standins.env (default stubs/run/standins.env) as export lines, with the
# http_proxy that points the program at the HTTP stand-in:   . stubs/run/standins.env
# What the stand-ins keep (bug_reports.txt) and their logs go to the same folder.
# `stubs/start-standins.sh --stop` stops the stand-ins named in that file.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
STANDINS_DIR="${STANDINS_DIR:-$here/run}"
mkdir -p "$STANDINS_DIR"
STANDINS_DIR="$(cd "$STANDINS_DIR" && pwd)"
env_file="$STANDINS_DIR/standins.env"

if [ -f "$env_file" ]; then  # stop the ones started before
  pid=$(sed -n 's/^export FTP_STANDIN_PID=//p' "$env_file")
  [ -n "$pid" ] && kill "$pid" 2>/dev/null || true
  pid=$(sed -n 's/^export HTTP_STANDIN_PID=//p' "$env_file")
  [ -n "$pid" ] && kill "$pid" 2>/dev/null || true
  pid=$(sed -n 's/^export GPS_STANDIN_PID=//p' "$env_file")
  [ -n "$pid" ] && kill "$pid" 2>/dev/null || true
  rm -f "$env_file"
fi
[ "${1:-}" = "--stop" ] && exit 0

rm -f "$STANDINS_DIR/http_standin.port"
nohup /usr/bin/python3 "$here/http_standin.py" --dir "$STANDINS_DIR" \
  >"$STANDINS_DIR/http_standin.log" 2>&1 </dev/null &
pid=$!
for _ in $(seq 100); do
  [ -s "$STANDINS_DIR/http_standin.port" ] && break
  kill -0 "$pid" 2>/dev/null || { cat "$STANDINS_DIR/http_standin.log" >&2; exit 1; }
  sleep 0.1
done
port=$(cat "$STANDINS_DIR/http_standin.port")
cat >"$env_file" <<END
export HTTP_STANDIN_PORT=$port
export HTTP_STANDIN_PID=$pid
export http_proxy=http://127.0.0.1:$port
export no_proxy=127.0.0.1,localhost
END

# FTP stand-in: Debian's FTP server (python3-pyftpdlib) on 127.0.0.1 port 21, with the account
# and folder the ServicioFTP store names ($STANDINS_DIR/servicioftp.json, first copied from
# stubs/data/servicioftp.json: ftp_usuario, ftp_password, ftp_carpeta under $STANDINS_DIR).
store="$STANDINS_DIR/servicioftp.json"
[ -f "$store" ] || cp "$here/data/servicioftp.json" "$store"
read -r ftp_user ftp_pass ftp_dir < <(/usr/bin/python3 -c 'import json, sys
s = json.load(open(sys.argv[1])); s.update(json.load(open(sys.argv[2])))  # a store older than these keys
print(s["ftp_usuario"], s["ftp_password"], s["ftp_carpeta"])' "$here/data/servicioftp.json" "$store")
mkdir -p "$STANDINS_DIR/$ftp_dir"
nohup /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -w -d "$STANDINS_DIR/$ftp_dir" \
  -u "$ftp_user" -P "$ftp_pass" >"$STANDINS_DIR/ftp_standin.log" 2>&1 </dev/null &
ftp_pid=$!
for _ in $(seq 100); do
  kill -0 "$ftp_pid" 2>/dev/null || { cat "$STANDINS_DIR/ftp_standin.log" >&2; break; }
  (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null && break
  sleep 0.1
done
echo "export FTP_STANDIN_PID=$ftp_pid" >>"$env_file"
# GPS receiver stand-in (gps_standin.py), only when GPS_STANDIN_MODE is set (garmin, magellan or nmea): a
# pseudo-terminal linked at $STANDINS_DIR/gps (or $GPS_STANDIN_LINK), which COM n reaches through
# AXMSCOMM_PORT<n> (n: $GPS_STANDIN_COM, default 1, the port of Propiedades.xml); what the program
# uploads goes to $STANDINS_DIR/gps_recibido.jsonl.
if [ -n "${GPS_STANDIN_MODE:-}" ]; then
  gps_link="${GPS_STANDIN_LINK:-$STANDINS_DIR/gps}"
  rm -f "$gps_link"
  nohup /usr/bin/python3 "$here/gps_standin.py" --mode "$GPS_STANDIN_MODE" --link "$gps_link" \
    --recibido "$STANDINS_DIR/gps_recibido.jsonl" >"$STANDINS_DIR/gps_standin.log" 2>&1 </dev/null &
  gps_pid=$!
  for _ in $(seq 100); do
    [ -L "$gps_link" ] && break
    kill -0 "$gps_pid" 2>/dev/null || { cat "$STANDINS_DIR/gps_standin.log" >&2; exit 1; }
    sleep 0.1
  done
  cat >>"$env_file" <<END
export GPS_STANDIN_PID=$gps_pid
export AXMSCOMM_PORT${GPS_STANDIN_COM:-1}=$gps_link
END
fi
cat "$env_file"
