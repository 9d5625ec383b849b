#!/bin/sh
# Stand-in for the XMLTV package (its grabbers, xmltv.exe, FixXMLTVListings and the listings servers they
# read), which this machine lacks.  The "Run update TV listings" batch files hand on to it what
# XMLTVAutomate /update passes them: 1 the grabber, 2 days, 3 the data file, 4 and 5 the program and /fix
# (or "do nothing"), 6 and 7 FixXMLTVListings and the data file (U.S.; or "do nothing").
# It writes a listing of that many days for a few channels to the data file, then, as the batch file does,
# calls the program back with /fix.
days=$2
file=$3
today=$(date -u +%Y-%m-%d)
{
  echo '<?xml version="1.0" encoding="utf-8"?>'
  echo '<tv generator-info-name="xmltv stand-in">'
  for c in 1 2 3; do
    echo "  <channel id=\"C$c.standin\"><display-name>Channel $c</display-name></channel>"
  done
  i=0
  while [ "$i" -lt $((days * 4)) ]; do
    start=$(date -u -d "$today 00:00 UTC + $((i * 6)) hours" +%Y%m%d%H%M%S)
    stop=$(date -u -d "$today 00:00 UTC + $((i * 6 + 6)) hours" +%Y%m%d%H%M%S)
    for c in 1 2 3; do
      echo "  <programme start=\"$start +0000\" stop=\"$stop +0000\" channel=\"C$c.standin\"><title>Programme $((i + 1))</title></programme>"
    done
    i=$((i + 1))
  done
  echo '</tv>'
} > "$file"
echo "Wrote $days days of listings to $file"

if [ "$5" = "/fix" ]; then
  mono "$4" /fix
fi
if [ -n "$6" ] && [ "$6 $7" != "do nothing" ]; then
  echo "FixXMLTVListings is not to be had here: $7 is left as the grabber wrote it"
fi
