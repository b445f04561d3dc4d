#!/bin/sh
# Stand-in for the Remote Desktop client that the RemoteConnect session names as its launcher:
# it shows the connection file it was given and exits.
echo "Remote desktop connection file: $1"
cat "$1"; echo
