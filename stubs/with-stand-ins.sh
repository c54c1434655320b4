#!/usr/bin/env bash
# Runs a command with the stand-ins of stubs/ in place: the shopping sites stand-in (stubs/sites)
# listening on 127.0.0.1 as the HTTP proxy, and the browser engine stand-in (stubs/mono-webkit)
# chosen for Mono's WebBrowser. The sites stand-in stops when the command ends.
set -u
here=$(cd "$(dirname "$0")" && pwd)
port=${SITES_PORT:-8911}
mono "$here/sites/bin/Debug/net48/sites.exe" "$port" &
sites=$!
trap 'kill $sites 2>/dev/null' EXIT
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.1; done
export http_proxy=http://127.0.0.1:$port MONO_BROWSER_ENGINE=webkit
"$@"
