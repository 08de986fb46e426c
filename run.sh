#!/usr/bin/env bash
# H0604MT: builds the program and starts it on PostgreSQL with the handheld stand-in
#   ./run.sh [user folder]     the program (on $DISPLAY, or under Xvfb where there is none)
#   ./run.sh test              the tests
set -eu
here=$(cd "$(dirname "$0")" && pwd)
work=${H0604MT_WORK:-/tmp/h0604mt}
export H0604MT_PGPORT=${H0604MT_PGPORT:-55432}
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)
as_postgres() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }
cleanup() { kill $(jobs -p) 2>/dev/null; pkill -f "link=$here/src/bin" 2>/dev/null; pkill -f "do rb --ymodem"; true; }
trap cleanup EXIT
mkdir -p "$work"

# the build (the test project builds the program and stubs/ too), and the library that lets
# Mono's SerialPort open a pty
dotnet build "$here/tests/H0604MT.Tests/H0604MT.Tests.vbproj" -nologo -v q
gcc -shared -fPIC -O2 -o "$work/ptyioctl.so" "$here/stubs/ptyioctl.c" -ldl

# PostgreSQL on 127.0.0.1, as the user postgres, with the program's database and schema
pgdata=$work/pg
if ! "$pgbin/pg_isready" -q -h 127.0.0.1 -p "$H0604MT_PGPORT"; then
  if [ ! -f "$pgdata/PG_VERSION" ]; then
    mkdir -p "$pgdata"
    [ "$(id -u)" != 0 ] || chown postgres "$pgdata"
    as_postgres "$pgbin/initdb" -D "$pgdata" -A trust -U postgres -E UTF8 --locale=C >/dev/null
  fi
  as_postgres "$pgbin/pg_ctl" -D "$pgdata" -l "$pgdata/log" -o "-k $pgdata -h 127.0.0.1 -p $H0604MT_PGPORT" -w start >/dev/null
fi
psql="psql -q -h 127.0.0.1 -p $H0604MT_PGPORT -U postgres"
if ! $psql -d h0604mt -c "select 1" >/dev/null 2>&1; then
  $psql -d postgres -c "create database h0604mt"
  $psql -d h0604mt -f "$here/src/schema.sql"
fi

# a Shift_JIS locale, so that Encoding.Default is Shift_JIS as on the Japanese Windows
[ -d "$work/locale/ja_JP.SJIS" ] || { mkdir -p "$work/locale"; localedef -c -f SHIFT_JIS -i ja_JP "$work/locale/ja_JP.SJIS" 2>/dev/null || true; }
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:77
  sleep 1
fi
# (LC_MESSAGES=C: Mono reads the system's error texts as UTF-8)
run_mono=(env LOCPATH=$work/locale LANG=ja_JP.SJIS LC_MESSAGES=C MONO_IOMAP=all LD_PRELOAD=$work/ptyioctl.so mono)

if [ "${1:-}" = test ]; then
  cd "$here/tests/H0604MT.Tests/bin/Debug/net48"
  set +e
  timeout 1200 "${run_mono[@]}" xunit.console.exe H0604MT.Tests.dll -noappdomain -parallel none | tee "$work/test.log"
  rc=${PIPESTATUS[0]}
  # the plain closing line: N passed, N failed
  sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$work/test.log" |
    awk '{ printf "%d passed, %d failed, %d skipped\n", $1 - $2 - $3 - $4, $2 + $3, $4 }'
  exit $rc
fi

# the handheld stand-in: rb --ymodem behind a pty that socat links as COM1 beside the program,
# started when the program opens the port, one handheld after another while it stays open;
# what it receives lands in received/
bin=$here/src/bin/Debug/net48
mkdir -p "$here/received"
( cd "$here/received"
  while :; do
    socat pty,raw,echo=0,wait-slave,link="$bin/COM1" SYSTEM:"while true; do rb --ymodem -y; sleep 1; done" 2>/dev/null
    sleep 0.2
  done ) &
cd "$bin"
"${run_mono[@]}" H0604MT.exe "$@"
