#!/usr/bin/env bash
# Ends what start.sh started, by process id.
source "$(dirname "$0")/settings.sh"
for name in nginx fastcgi sqlserver postgresql; do
  if [ -f "$RUN/$name.pid" ]; then
    kill "$(cat "$RUN/$name.pid")" 2>/dev/null || true
    rm -f "$RUN/$name.pid"
  fi
done
