#!/usr/bin/env bash
# ./run.sh test            builds everything and runs the tests
# ./run.sh example ARGS    builds and starts the example (see README.md)
# Installs Mono, MariaDB, Xvfb and the pt_BR.UTF-8 locale where missing (as root), starts MariaDB and, without a display,
# Xvfb, and loads the schema into the database the command uses.
set -euo pipefail
cd "$(dirname "$0")"
what=${1:?usage: ./run.sh test | ./run.sh example CODPESSOA CARGO SALARIO}; shift

if ! command -v mono >/dev/null || ! command -v mariadbd >/dev/null || ! command -v Xvfb >/dev/null ||
   ! locale -a 2>/dev/null | grep -qx pt_BR.utf8; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete mariadb-server xvfb locales >/dev/null
    sed -i 's/^# *pt_BR.UTF-8/pt_BR.UTF-8/' /etc/locale.gen && locale-gen >/dev/null
fi
mysqladmin ping --silent >/dev/null 2>&1 || service mariadb start >/dev/null
if [ -z "${DISPLAY:-}" ]; then
    # Where an Xvfb already serves :99, this one just exits.
    export DISPLAY=:99
    Xvfb :99 -screen 0 1024x768x24 >/dev/null 2>&1 &
    sleep 2
fi

db=crhstsal80; [ "$what" = test ] && db=crhstsal80_testes
[ "$what" = test ] && mysql -e "DROP DATABASE IF EXISTS $db"
mysql -e "CREATE DATABASE IF NOT EXISTS $db CHARACTER SET utf8mb4;
  CREATE USER IF NOT EXISTS 'crhstsal80'@'localhost' IDENTIFIED BY 'crhstsal80';
  GRANT ALL ON $db.* TO 'crhstsal80'@'localhost';"
mysql "$db" < src/CRHstSal80.sql

export LANG=pt_BR.UTF-8 MONO_IOMAP=all
case "$what" in
    test)    dotnet build -v q -nologo tests/CRHstSal80.Tests/CRHstSal80.Tests.vbproj
             mono tests/CRHstSal80.Tests/bin/Debug/net48/CRHstSal80.Tests.exe ;;
    example) dotnet build -v q -nologo example/Exemplo.vbproj
             mono example/bin/Debug/net48/Exemplo.exe "$@" ;;
    *)       echo "unknown command: $what" >&2; exit 2 ;;
esac
