#!/bin/sh
# Stand-in for the XMLTV package's "Run update TV listings-Denmark.bat" (Denmark): hands on to update-listings.sh.
exec "$(dirname "$0")/update-listings.sh" "$@"
