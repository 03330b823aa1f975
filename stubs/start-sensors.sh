#!/bin/bash
# Stand-in for the M3 sensors behind the radio gateway (test runs only): starts socat (a linked pty
# pair) and M3SensorSim (M3SensorSim/, under Mono with MONO_CONFIG=mono-config) on its sensor end.
#   stubs/start-sensors.sh [SENSOR ...]   start; SENSOR = MAC:MODEL[:MAINFW[:USFW[:INCHES]]] or
#                                         MAC:boot[:MODEL]; none = the simulator's three defaults
#   stubs/start-sensors.sh stop           stop the socat and simulator this script started
# Environment: M3_HOST_TTY (default /tmp/ttyM3host: the port the M3 program opens), M3_SENSOR_TTY
# (/tmp/ttyM3sensor), M3SIM_OPTS (simulator options, e.g. "--wake=5 -q"), M3SIM_EXE (built
# simulator), M3SIM_RUN (/tmp/m3sim: pid files and sim.log). A start first stops the previous one.
HERE=$(cd "$(dirname "$0")" && pwd)
HOST_TTY=${M3_HOST_TTY:-/tmp/ttyM3host}
SENSOR_TTY=${M3_SENSOR_TTY:-/tmp/ttyM3sensor}
RUN=${M3SIM_RUN:-/tmp/m3sim}
EXE=${M3SIM_EXE:-$HERE/M3SensorSim/bin/Debug/net48/M3SensorSim.exe}
export MONO_CONFIG=$HERE/mono-config

stop() {
    for name in sim socat; do
        [ -f "$RUN/$name.pid" ] || continue
        pid=$(cat "$RUN/$name.pid")
        # Only a process that is still the one this script started.
        if ps -p "$pid" -o args= 2>/dev/null | grep -q -e socat -e M3SensorSim; then
            kill "$pid" && echo "stopped $name (pid $pid)"
        fi
        rm -f "$RUN/$name.pid"
    done
}

if [ "$1" = stop ]; then stop; exit 0; fi
stop
mkdir -p "$RUN"
if [ ! -f "$EXE" ]; then
    echo "building $EXE"
    (cd "$HERE/M3SensorSim" && dotnet build -nologo -v q) || exit 1
fi

socat -d pty,raw,echo=0,link="$HOST_TTY" pty,raw,echo=0,link="$SENSOR_TTY" 2>"$RUN/socat.log" &
echo $! >"$RUN/socat.pid"
for i in $(seq 50); do [ -e "$HOST_TTY" ] && [ -e "$SENSOR_TTY" ] && break; sleep 0.1; done

# shellcheck disable=SC2086
mono "$EXE" $M3SIM_OPTS "$SENSOR_TTY" "$@" >"$RUN/sim.log" 2>&1 &
SIM=$!
echo $SIM >"$RUN/sim.pid"
for i in $(seq 100); do
    grep -q "^M3SensorSim on" "$RUN/sim.log" 2>/dev/null && break
    kill -0 $SIM 2>/dev/null || break
    sleep 0.1
done
if ! kill -0 $SIM 2>/dev/null || ! grep -q "^M3SensorSim on" "$RUN/sim.log"; then
    echo "M3SensorSim did not start:" >&2
    cat "$RUN/sim.log" >&2
    stop
    exit 1
fi

echo "socat pid $(cat "$RUN/socat.pid"): host end $HOST_TTY <-> sensor end $SENSOR_TTY"
echo "M3SensorSim pid $SIM (log $RUN/sim.log):"
grep '^  ' "$RUN/sim.log"
echo "The M3 program uses port $HOST_TTY; run it with MONO_CONFIG=$MONO_CONFIG"
echo "Stop with: $0 stop"
