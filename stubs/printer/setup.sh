#!/bin/sh
# Sets up the stand-in for the label printer: starts Debian's cupsd where it isn't running,
# installs the backend and adds the queue LABEL, whose labels land in /tmp/labels.
# Running it again does no harm.
set -e
here=$(cd "$(dirname "$0")" && pwd)
install -m 700 "$here/label" /usr/lib/cups/backend/label
if ! lpstat -r | grep -q "is running"; then
    cupsd
    until lpstat -r | grep -q "is running"; do sleep 0.2; done
fi
mkdir -p /tmp/labels
lpadmin -p LABEL -E -v label:/tmp/labels -P "$here/label.ppd"
