#!/usr/bin/env bash
# Usage: db/create.sh DBNAME
# Creates DBNAME (only when absent) on the cluster given by PGHOST, PGPORT, PGUSER and
# loads schema.sql, catalog.sql and then db/procs/*.sql (sorted), stopping at the first error.
set -euo pipefail

if [ $# -ne 1 ] || [ -z "$1" ]; then
    echo "usage: $0 DBNAME" >&2
    exit 2
fi
DB=$1
DIR=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
PSQL=(psql -X -q -v ON_ERROR_STOP=1)

exists=$("${PSQL[@]}" -d postgres -At -v db="$DB" <<'SQL'
select 1 from pg_database where datname = :'db'
SQL
)
if [ "$exists" = "1" ]; then
    echo "database $DB already exists; nothing done" >&2
    exit 0
fi

"${PSQL[@]}" -d postgres -v db="$DB" <<'SQL'
create database :"db";
SQL
# A load that fails leaves no half-made database behind, so the script can be run again.
drop_on_error() {
    echo "loading failed; dropping database $DB" >&2
    "${PSQL[@]}" -d postgres -v db="$DB" <<'SQL' || true
drop database if exists :"db";
SQL
}
trap drop_on_error ERR
"${PSQL[@]}" -d postgres -v db="$DB" <<'SQL'
alter database :"db" set search_path = dbo, public;
SQL

files=("$DIR/schema.sql" "$DIR/catalog.sql")
if [ -d "$DIR/procs" ]; then
    while IFS= read -r f; do
        files+=("$f")
    done < <(find "$DIR/procs" -maxdepth 1 -type f -name '*.sql' | LC_ALL=C sort)
fi

for f in "${files[@]}"; do
    echo "loading $(basename "$f")" >&2
    "${PSQL[@]}" -d "$DB" -1 -f "$f"
done
trap - ERR
echo "database $DB created" >&2
