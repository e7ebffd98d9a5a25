#!/usr/bin/env bash
# The suite's one entry point (see README.md):
#   ./run.sh setup        install the Debian packages, start MariaDB, load db/*.sql, lay the configuration
#   ./run.sh build        build every part that is in the build (Suite.slnx) into out/ (menu) and out/Pgm/ (parts)
#   ./run.sh test         setup, build, then run every test project under Xvfb
#   ./run.sh menu         start the menu (029) under Xvfb and Mono
#   ./run.sh NNN [args]   start part NNN by its exe name, with the menu's command line or the args given
set -euo pipefail
ROOT="$(cd "$(dirname "$0")" && pwd)"
OUT="$ROOT/out"
export MONO_IOMAP=all

need_packages() {
  command -v mono >/dev/null && command -v xvfb-run >/dev/null && command -v mariadbd >/dev/null \
    && python3 -c "import pyftpdlib, aiosmtpd" 2>/dev/null \
    && [ -f /etc/odbcinst.ini ] && grep -q "MariaDB Unicode" /etc/odbcinst.ini && return 1 || return 0
}

start_db() {
  if ! mariadb-admin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    (mariadbd-safe --user=mysql >/dev/null 2>&1 &)
    for _ in $(seq 1 60); do mariadb-admin ping >/dev/null 2>&1 && break; sleep 1; done
  fi
  for f in "$ROOT"/db/*.sql; do mariadb < "$f"; done
}

# Lays the tree the code reaches by "\Drasara\..." and "C:\Drasara\..." paths: /Drasara, the folder
# the programs start in (out/) with C: and c: pointing at /, and the literal backslash names that
# File.Exists asks for under Mono.
lay_files() {
  mkdir -p /Drasara/Config /Drasara/log /Drasara/TMP /Drasara/Online /Drasara/BasesDatos /Drasara/Flash "$OUT/Pgm"
  [ -e /drasara ] || ln -s /Drasara /drasara
  mkdir -p /Drasara/Clf; [ -e /Drasara/clf ] || ln -s Clf /Drasara/clf   # 010 writes to both c:\Drasara\Clf and c:\drasara\clf
  [ -e /Drasara/config ] || ln -s Config /Drasara/config
  # The menu's updates go to the first GsDrasara folder it finds (GetDiscoFromMaquina): make it out/.
  ln -sfn "$OUT" /GsDrasara
  ln -sfn /GsDrasara "$OUT/c:\\GsDrasara\\"
  cp "$ROOT/config/CFG_MYSQL_CONNECTION.Xml" /Drasara/Config/
  for d in "$OUT" "$OUT/Pgm"; do
    for c in C: c:; do [ -e "$d/$c" ] || ln -s / "$d/$c"; done
    while read -r name; do
      [ -n "$name" ] && ln -sf "/${name//\\//}" "$d/C:\\${name}" && ln -sf "/${name//\\//}" "$d/c:\\${name}"
    done < "$ROOT/config/literal-paths.txt"
  done
}

exe_of() {
  local proj
  proj=$(ls "$ROOT"/"$1"_*/src/*.*proj 2>/dev/null | head -1)
  [ -n "$proj" ] || { echo "no part $1" >&2; exit 2; }
  sed -n 's:.*<AssemblyName>\(.*\)</AssemblyName>.*:\1:p' "$proj" | head -1
}

case "${1:-}" in
  setup)
    if need_packages; then
      apt-get update -q
      DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-complete xvfb mariadb-server odbc-mariadb unixodbc \
        python3-pyftpdlib python3-aiosmtpd openssl
    fi
    start_db
    lay_files ;;
  build)
    dotnet build "$ROOT/Suite.slnx" -nologo -v q -clp:ErrorsOnly ;;
  test)
    "$0" setup
    "$0" build
    cd "$OUT"
    # one test project at a time: they share MariaDB and the local servers' ports
    xvfb-run -a dotnet test "$ROOT/Suite.slnx" --no-build -nologo -m:1 ;;
  menu|029)
    shift
    "$0" setup >/dev/null
    cd "$OUT" && exec xvfb-run -a mono OE_MENU_PROGRAMAS.exe "$@" ;;
  [0-9][0-9][0-9])
    part=$1; shift
    "$0" setup >/dev/null
    exe=$(exe_of "$part")
    cd "$OUT/Pgm"
    [ $# -gt 0 ] || set -- "SERVIDOR=localhost&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
    exec xvfb-run -a mono "$exe.exe" "$@" ;;
  *)
    sed -n '2,8p' "$0"; exit 2 ;;
esac
