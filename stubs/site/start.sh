#!/bin/bash
# Starts NwaySite, the stand-in for the video site's web API and comment servers, for running and
# testing Nway on this machine. Usage: stubs/site/start.sh [proxy-port]   (default 8280)
# Then run the program with http_proxy=http://127.0.0.1:PORT. Stop it with stubs/site/stop.sh.
# Env: NWAYSITE_PID (default /tmp/nwaysite.pid), NWAYSITE_LOG (default /tmp/nwaysite.log).
set -e
here="$(cd "$(dirname "$0")" && pwd)"
port="${1:-8280}"
pidfile="${NWAYSITE_PID:-/tmp/nwaysite.pid}"
logfile="${NWAYSITE_LOG:-/tmp/nwaysite.log}"
exe="$here/bin/Debug/net48/NwaySite.exe"

# The comment servers are reached by TCP under these names (not through the proxy).
for h in msg101 msg102 msg103 msg104 msg105; do
    name="$h.live.nicovideo.jp"
    if ! grep -qE "^[^#]*[[:space:]]$name([[:space:]]|\$)" /etc/hosts; then
        echo "127.0.0.1 $name" >> /etc/hosts
    fi
done

# The browser stand-in enters itself in the registry's App Paths, where the program looks browsers up.
browser="$here/../browser/bin/Debug/net48/NwayBrowser.exe"
[ -f "$browser" ] || dotnet build "$here/../browser/Browser.vbproj" >/dev/null
mono "$browser" --register

if [ -f "$pidfile" ] && kill -0 "$(cat "$pidfile")" 2>/dev/null; then
    echo "NwaySite already running (pid $(cat "$pidfile"))"
    exit 0
fi
[ -f "$exe" ] || dotnet build "$here/Site.vbproj" >/dev/null
nohup mono "$exe" "$port" </dev/null >"$logfile" 2>&1 &
echo $! > "$pidfile"

for i in $(seq 1 100); do
    if (exec 3<>/dev/tcp/127.0.0.1/"$port") 2>/dev/null; then
        echo "NwaySite running (pid $(cat "$pidfile")), proxy 127.0.0.1:$port, log $logfile"
        exit 0
    fi
    if ! kill -0 "$(cat "$pidfile")" 2>/dev/null; then
        echo "NwaySite failed to start:" >&2
        cat "$logfile" >&2
        exit 1
    fi
    sleep 0.1
done
echo "NwaySite did not answer on port $port" >&2
exit 1
