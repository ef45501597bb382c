#!/bin/bash
# PostgreSQL (127.0.0.1) を起動し、ロールとデータベース sk1232 を作り、スキーマとサンプルデータを入れ直す
set -euo pipefail
cd "$(dirname "$0")"
read -r ver name port _ _ data _ < <(pg_lsclusters -h | head -1)
# 止まったサーバーが残した PID ファイルとソケットのロックは、別のプロセスが同じ PID を持つと
# 動いていると見なされ、起動を止める。サーバーが応答しない (pg_isready が 2) ときだけ消して起動する
if pg_isready -q -p "$port"; [ $? = 2 ]; then
    rm -f "$data/postmaster.pid" "/var/run/postgresql/.s.PGSQL.$port.lock" "/var/run/postgresql/$ver-$name.pid"
    pg_ctlcluster "$ver" "$name" start
fi
sql() { su postgres -c "psql -tAqc \"$1\""; }
[ "$(sql "SELECT 1 FROM pg_roles WHERE rolname='sk1232'")" = 1 ] || sql "CREATE ROLE sk1232 LOGIN PASSWORD 'sk1232'"
[ "$(sql "SELECT 1 FROM pg_database WHERE datname='sk1232'")" = 1 ] || su postgres -c "createdb -O sk1232 sk1232"
PGPASSWORD=sk1232 psql -h 127.0.0.1 -U sk1232 -d sk1232 -q -f schema.sql -f sample.sql
