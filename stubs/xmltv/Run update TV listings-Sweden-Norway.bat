#!/bin/sh
# Stand-in for the XMLTV package's "Run update TV listings-Sweden-Norway.bat" (Sweden & Norway): hands on to update-listings.sh.
exec "$(dirname "$0")/update-listings.sh" "$@"
