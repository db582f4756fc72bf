#!/bin/sh
# Stand-in browser: records each URL it is given, one a line, in $BROWSER_LOG.
echo "$1" >> "${BROWSER_LOG:-/tmp/indicatorviewer-browser.log}"
