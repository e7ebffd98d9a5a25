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
WINPATHS="$OUT/winpaths.so"   # stubs/winpaths: Windows path names for Mono, preloaded for every mono run and the tests

need_packages() {
  command -v mono >/dev/null && command -v xvfb-run >/dev/null && command -v mariadbd >/dev/null \
    && command -v gcc >/dev/null && [ -f /usr/include/dlfcn.h ] && command -v locale-gen >/dev/null && [ -x /usr/sbin/sshd ] \
    && /usr/bin/python3 -c "import pyftpdlib, aiosmtpd" 2>/dev/null \
    && command -v openbox >/dev/null \
    && [ -f /etc/odbcinst.ini ] && grep -q "MariaDB Unicode" /etc/odbcinst.ini && return 1 || return 0
}

start_db() {
  if ! mariadb-admin ping >/dev/null 2>&1; then
    mkdir -p /run/mysqld && chown mysql:mysql /run/mysqld
    (mariadbd-safe --user=mysql >/dev/null 2>&1 &)
    for _ in $(seq 1 60); do mariadb-admin ping >/dev/null 2>&1 && break; sleep 1; done
  fi
  # Parts add columns and rows to tables that other parts' files create: a first pass lays every table
  # (errors ignored), the second must run clean.
  for f in "$ROOT"/db/*.sql; do mariadb --force < "$f" >/dev/null 2>&1 || true; done
  for f in "$ROOT"/db/*.sql; do mariadb < "$f"; done
}

# same_folder NAME ALIAS...: /Drasara/NAME, and each /Drasara/ALIAS a link to it (what an alias held moves in).
same_folder() {
  local name=$1 a; shift
  mkdir -p "/Drasara/$name"
  for a in "$@"; do
    if [ -d "/Drasara/$a" ] && [ ! -L "/Drasara/$a" ]; then cp -a "/Drasara/$a/." "/Drasara/$name/" 2>/dev/null || true; rm -rf "/Drasara/$a"; fi
    [ -L "/Drasara/$a" ] || ln -s "$name" "/Drasara/$a"
  done
}

# Lays the tree the code reaches by "\Drasara\..." and "C:\Drasara\..." paths (the winpaths shim maps them
# to /Drasara, in any letter case) and the folder the programs start in (out/).
lay_files() {
  mkdir -p /Drasara/Config /Drasara/log /Drasara/TMP /Drasara/Online /Drasara/BasesDatos /Drasara/Flash "$OUT/Pgm"
  # Windows doesn't tell "Partidos" from "partidos"; Linux does, and Mono's case-insensitive lookup and the
  # shim's exact-case one must meet in one folder: each other spelling the code and the tests use is a link.
  same_folder Online OnLine online
  same_folder partidos Partidos
  same_folder TMP Tmp tmp
  same_folder log Log
  same_folder Config config
  same_folder Clf clf
  mkdir -p /Drasara/Clf   # 010 writes to c:\Drasara\Clf (and c:\drasara\clf, the same folder)
  mkdir -p /Drasara/Carrusel/OnLine /Drasara/Carrusel/Log   # 002: the CRR files it polls, their copies
  # The menu's updates go to the first GsDrasara folder it finds (GetDiscoFromMaquina): make it out/.
  ln -sfn "$OUT" /GsDrasara
  cp "$ROOT/config/CFG_MYSQL_CONNECTION.Xml" /Drasara/Config/
  cp "$ROOT"/config/012_SolteMex/www/garbeto/config/*.Xml /Drasara/Config/   # 012's settings and texts, as its start downloads them
  cp "$ROOT"/config/023_CalleDex/www/garbeto/config/*.Xml /Drasara/Config/   # 023's, the same way
  cp "$ROOT"/config/015_DalmeNex/www/garbeto/config/*.Xml /Drasara/Config/   # 015's, the same way
  cp "$ROOT"/config/009_BRANERIA/www/garbeto/config/*.Xml /Drasara/Config/   # 009's texts (FrmMain reads them before its menu downloads)
  cp "$ROOT/config/GSP_CNF_00112.Xml" /Drasara/Config/   # 006: its machines/transmitters configuration
  # 013: the IRPF letter template, its output folder (c:\Drasara\Doc) and the file the menu copies before it starts it
  mkdir -p /Drasara/Doc /Drasara/Flash/09999
  mkdir -p /Drasara/F24   # 038 polls it for F24_<id>.Xml
  # 038's Mover partido: the disk of the other importer machine GSMIX038 (db/038) and its competition base (data: MariaDB partidos38001)
  mkdir -p /Drasara/D038/Drasara/BasesDatos && touch /Drasara/D038/Drasara/BasesDatos/Partidos38001.mdb
  touch /Drasara/BasesDatos/BaseModeloPartidoIntegracion_V6.mdb   # 038/008 make each match database from it (data: MariaDB basemodelopartidointegracion_v6)
  cp "$ROOT/config/008_WindowsApplication1/OPT_CNF_00001.Xml" /Drasara/Config/   # 008's F24/F7 feed URLs and the F24 parser (037)
  touch /Drasara/BasesDatos/BaseModeloBasePartidos.mdb   # 008/038 make PartidosNNNNN.mdb from it (data: MariaDB basemodelobasepartidos)
  mkdir -p /Drasara/stats   # 008: the NBA squad copies (the job skips a team when the folder is missing)
  # 008's Mover partidos: competition 8004's bases, each file naming its database (db/008), as the DAO stand-in's files do
  mkdir -p /Drasara/Partidos/08004 && printf 08004 > /Drasara/BasesDatos/08004.mdb && printf partidos08004 > /Drasara/BasesDatos/Partidos08004.mdb
  printf 08004_00_02_8002_8001 > /Drasara/Partidos/08004/08004_00_02_8002_8001.mdb
  cp "$ROOT/config/013_DORBEREL/carta_colaboradores_irpf.rtf" /Drasara/BasesDatos/
  cp "$ROOT/config/013_DORBEREL/TCMT_09999.Xml" /Drasara/Flash/09999/
  touch /Drasara/BasesDatos/DrasaraCentros.mdb   # 005 checks the file before it reads it (its data: MariaDB drasaracentros)
  # c:\fenrotia\pgm, where 032 lays the programs it downloads and starts them: what a Windows machine holds for them and
  # out/Pgm holds here (the forms' resource reader and what it loads, the ADODB stand-in), linked (valid once built)
  mkdir -p /fenrotia/pgm
  ln -sf "$OUT"/Pgm/{System.Resources.Extensions,System.Memory,System.Buffers,System.Numerics.Vectors,System.Runtime.CompilerServices.Unsafe,ADODB}.dll /fenrotia/pgm/
}

# in_display CMD...: CMD in an Xvfb display with a window manager (openbox), as on a desktop: it activates the
# windows (Form.Activated, where several programs do their start), and the programs the menu starts share it.
# -noreset keeps the display up while no client is connected (between two test projects).
in_display() {
  xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" sh -c 'openbox >/dev/null 2>&1 & sleep 1; exec "$@"' sh "$@"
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
        python3-pyftpdlib python3-aiosmtpd openssl gcc libc6-dev locales openssh-server openbox
    fi
    # the es_ES.UTF-8 locale the programs run in (Encoding.Default is its charset)
    locale -a | grep -qi "^es_ES.utf8$" || { sed -i 's/^# *es_ES.UTF-8 UTF-8/es_ES.UTF-8 UTF-8/' /etc/locale.gen; locale-gen >/dev/null; }
    start_db
    lay_files
    [ "$WINPATHS" -nt "$ROOT/stubs/winpaths/winpaths.c" ] \
      || gcc -shared -fPIC -O2 -o "$WINPATHS" "$ROOT/stubs/winpaths/winpaths.c" -ldl ;;
  build)
    # Release, as the programs are shipped (023's catches are compiled only outside a Debug build)
    dotnet build "$ROOT/Suite.slnx" -c Release -nologo -v q -clp:ErrorsOnly ;;
  test)
    "$0" setup
    "$0" build
    cd "$OUT"
    # one test project at a time: they share MariaDB and the local servers' ports
    in_display env LD_PRELOAD="$WINPATHS" dotnet test "$ROOT/Suite.slnx" --no-build -c Release -nologo -m:1 ;;
  menu|029|[0-9][0-9][0-9])
    # The programs run as on the Spanish desktops they were written for: dates and numbers in es-ES. The C
    # library's numbers stay in C: under an es_ES LC_NUMERIC the MariaDB ODBC driver sends decimals as "1,7".
    export LANG=es_ES.UTF-8 LC_NUMERIC=C
    ;;&
  menu|029)
    shift
    "$0" setup >/dev/null
    cd "$OUT" && in_display env LD_PRELOAD="$WINPATHS" mono OE_MENU_PROGRAMAS.exe "$@" ;;
  [0-9][0-9][0-9])
    part=$1; shift
    "$0" setup >/dev/null
    exe=$(exe_of "$part")
    cd "$OUT/Pgm"
    [ $# -gt 0 ] || set -- "&SERVIDOR=c:&MODOTRABAJO=2&IDUSER=1&NIVELUSER=99"
    in_display env LD_PRELOAD="$WINPATHS" mono "$exe.exe" "$@" ;;
  *)
    sed -n '2,8p' "$0"; exit 2 ;;
esac
