#!/bin/bash
# Creates the program's databases under <outdir>: Database/Rec_ELog.S3DB (desktop) and
# Synch/RecELog.sdf (handheld stand-in), each encrypted with the password that
# RelationalBroker.vb opens it with, plus the empty Scripts/Updates folder that start-up reads and the Exports folder
# that the exports write into.
# Existing database files are kept.
set -euo pipefail
[ $# -eq 1 ] || { echo "usage: $0 <outdir>" >&2; exit 2; }
out=$1
src=$(cd "$(dirname "$0")/../ZallaTra/src" && pwd)
command -v sqlcipher >/dev/null || apt-get install -y sqlcipher >/dev/null

# The password follows "Password=" in the connection string on the RelationalBroker.vb line matching $1.
password() { grep -F "$1" "$src/RelationalBroker.vb" | sed -n 's/.*;Password=\([^"]*\)".*/\1/p' | head -n 1; }

create() { # <file> <schema> <password>
    if [ -e "$1" ]; then echo "$1 exists, kept"; return; fi
    [ -n "$3" ] || { echo "no password found for $1" >&2; exit 1; }
    mkdir -p "$(dirname "$1")"
    rm -f "$1.tmp"
    { echo "PRAGMA key='${3//\'/\'\'}';"; echo "BEGIN;"; cat "$2"; echo "COMMIT;"; } | sqlcipher -bail "$1.tmp"
    mv "$1.tmp" "$1"
    echo "created $1"
}

create "$out/Database/Rec_ELog.S3DB" "$src/Database/Rec_ELog.sql" "$(password 'New SQLiteConnection(')"
create "$out/Synch/RecELog.sdf" "$src/Database/RecELog_sdf.sql" "$(password 'RecELog.sdf;')"
mkdir -p "$out/Scripts/Updates" "$out/Exports"
