#!/bin/sh
# Runs the command given on an Xvfb display of its own. Xvfb takes the first display number
# that no other X server on this host holds (-displayfd), also where servers in other
# containers share the host's sockets, and the command starts once the server accepts
# connections. -noreset: the test host connects, leaves and connects again at once; a server
# resetting after its last client refused that second connection now and then.
num=$(mktemp); log=$(mktemp)
Xvfb -noreset -displayfd 3 -nolisten tcp -screen 0 1280x1024x24 3>"$num" 2>"$log" &
xpid=$!
trap 'kill $xpid 2>/dev/null; rm -f "$num" "$log"' EXIT
i=0
while [ ! -s "$num" ]; do
  if ! kill -0 $xpid 2>/dev/null || [ $i -ge 300 ]; then
    cat "$log" >&2; echo "Xvfb did not start" >&2; exit 1
  fi
  sleep 0.1; i=$((i + 1))
done
DISPLAY=:$(cat "$num") "$@"
