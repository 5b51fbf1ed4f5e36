#!/bin/bash
# Stand-in for the TV Server's MySQL server: starts MariaDB on this machine (data folder
# $IRS_STUBS/mariadb, 127.0.0.1:3306, left running; a second call finds it running) and loads
# mptvdb.sql. Given the program's output folder, it also lays out a new sample in
# $IRS_STUBS/sample (a TVSeries database, recordings with their XML tag files and their
# `recording` rows) and points that folder's Settings.xml at it.
set -e
here=$(cd "$(dirname "$0")" && pwd)
base=${IRS_STUBS:-/tmp/irs-stubs}
db=$base/mariadb
sql="mariadb --socket=$db/mysqld.sock -uroot"
mkdir -p "$base"
if ! $sql -e 'select 1' >/dev/null 2>&1; then
  [ -d "$db/mysql" ] || mariadb-install-db --user=root --datadir="$db" >/dev/null
  setsid mariadbd --user=root --datadir="$db" --socket="$db/mysqld.sock" --bind-address=127.0.0.1 \
    --port=3306 --pid-file="$db/mariadb.pid" --log-error="$db/error.log" </dev/null >/dev/null 2>&1 &
  for i in $(seq 60); do $sql -e 'select 1' >/dev/null 2>&1 && break; sleep 0.5; done
fi
$sql < "$here/mptvdb.sql"
[ -n "$1" ] || exit 0

sample=$base/sample
rm -rf "$sample"; mkdir -p "$sample/Recordings"
sqlite3 "$sample/TVSeriesDatabase4.db3" < "$here/tvseries.sql"
sqlite3 "$sample/TVSeriesDatabase4.db3" <<'SQL'
INSERT INTO online_series VALUES (1, 'The Simpsons'), (2, 'Grey''s Anatomy (2005)');
INSERT INTO online_episodes VALUES (1, 'Hello Bart', 6, 10), (1, 'Fear of Flying', 6, 11),
  (1, 'Who Shot Mr. Burns', 7, 1), (2, 'A Hard Day''s Night', 1, 1), (2, 'Into You Like a Train', 2, 6);
SQL
while IFS='|' read -r file title episode recording; do
  echo "recording $file" > "$sample/Recordings/$file.ts"
  cat > "$sample/Recordings/$file.xml" <<XML
<?xml version="1.0" encoding="utf-8"?>
<Tags><Tag>
  <SimpleTag><name>TITLE</name><value>$title</value></SimpleTag>
  <SimpleTag><name>SERIESNUM</name><value></value></SimpleTag>
  <SimpleTag><name>EPISODENUM</name><value></value></SimpleTag>
</Tag></Tags>
XML
  $sql mptvdb -e "INSERT INTO recording (title, episodeName, fileName, isRecording)
    VALUES ('${title//\'/\'\'}', '${episode//\'/\'\'}', '$sample/Recordings/$file.ts', $recording)"
done <<'ROWS'
simpsons1|The Simpsons|Hello Bart|0
simpsons2|The Simpsons|Fear of Flying|1
simpsons3|The Simpsons|Lisa on Ice|0
greys1|Grey's Anatomy (2005)|A Hard Day's Night|0
news1|Tagesschau|20 Uhr|0
ROWS
sed -i -e "s|<DBPath_MPTVSeries>.*<|<DBPath_MPTVSeries>$sample/TVSeriesDatabase4.db3<|" \
  -e "s|<SeriesPath>.*<|<SeriesPath>$sample/Series\\\\(Serie)\\\\Season (SeasonNum)<|" "$1/Settings.xml"
