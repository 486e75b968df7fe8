#!/bin/sh
# Stand-in for the vendors' datasheet download sites, which cannot be reached here: python3's
# http.server serves the small stand-in PDF files of stubs/site on 127.0.0.1, port $1 (8642 by
# default). The stand-in catalogs in stubs/devices list a few devices of each family and point
# at this server.
exec python3 -m http.server --bind 127.0.0.1 "${1:-8642}" --directory "$(dirname "$0")/site"
