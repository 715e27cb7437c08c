#!/bin/sh
# Stand-in for a running Outlook process: OutlookTool first looks for a process named "outlook",
# and Mono names a process by its executable file, so a copy of the system's sleep under that
# name waits in a temporary folder until it is stopped.
dir=$(mktemp -d)
cp "$(command -v sleep)" "$dir/outlook"
"$dir/outlook" infinity >/dev/null 2>&1 &
echo "Outlook stand-in runs as process $!; stop it with: kill $!"
