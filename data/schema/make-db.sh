#!/usr/bin/env bash
# Makes the SQLite databases of the SQL Server stand-in from the .sql files beside this script.
# Usage: data/schema/make-db.sh [FOLDER [WEBID [GOUID]]]   (defaults: data/db, demo, demo)
# Each database is a file named as the SQL Server database it stands for: <WEBID>L (workflows,
# with the sample workflow; the DSN GsGoCMCloud in data/odbc/odbc.ini names demoL),
# <GOUID>-gis1, GsGOSettings and GsGOUsage. Running it again keeps what the files hold.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
dir=${1:-$here/../db} webid=${2:-demo} gouid=${3:-demo}
mkdir -p "$dir"
cat "$here/workflow.sql" "$here/gis1.sql" "$here/sample.sql" | sqlite3 "$dir/${webid}L"
sqlite3 "$dir/${gouid}-gis1" < "$here/gis1.sql"
sqlite3 "$dir/GsGOSettings" < "$here/GsGOSettings.sql"
sqlite3 "$dir/GsGOUsage" < "$here/GsGOUsage.sql"
cd "$dir" && pwd
