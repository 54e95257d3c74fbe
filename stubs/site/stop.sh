#!/bin/bash
# Stops NwaySite (the stand-in for the video site, started by stubs/site/start.sh).
pidfile="${NWAYSITE_PID:-/tmp/nwaysite.pid}"
if [ -f "$pidfile" ]; then
    pid="$(cat "$pidfile")"
    if kill "$pid" 2>/dev/null; then
        for i in $(seq 1 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
        kill -9 "$pid" 2>/dev/null || true
        echo "NwaySite stopped (pid $pid)"
    fi
    rm -f "$pidfile"
fi
