#!/usr/bin/env bash
# Builds, tests and starts the program on Mono, with the stand-ins from stubs/.
#   ./run.sh build                  both parts, the stand-ins and the tests
#   ./run.sh test [-class NAME]     build, then run the tests (or one class of them)
#   ./run.sh start [/reg | /kill]   build, start the licence stand-in, then the program
# Without a display, test and start run under xvfb-run, with the openbox window manager.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"
out=$root/build
port=${CC_PORT:-8765}

build() {
    mkdir -p "$out"
    gcc -shared -fPIC -O2 -Wall -o "$out/libwinapi.so" stubs/winapi.c -lX11 -lXRes
    # Mono's own config, with the Windows DLLs that the program calls mapped to the stand-in.
    sed -e '/<dllmap dll="gdi32.dll"/d' -e "s|</configuration>|\t<dllmap dll=\"i:user32\" target=\"$out/libwinapi.so\"/>\n\t<dllmap dll=\"i:user32.dll\" target=\"$out/libwinapi.so\"/>\n\t<dllmap dll=\"gdi32.dll\" target=\"$out/libwinapi.so\"/>\n\t<dllmap dll=\"kernel32\" target=\"$out/libwinapi.so\"/>\n</configuration>|" \
        /etc/mono/config > "$out/mono.config"
    # Mono's launcher under the program's name, so that the program's process has the name that
    # /kill and the one-copy check look for, as on Windows.
    cp --remove-destination "$(readlink -f "$(command -v mono)")" "$out/cookiecrumble"
    dotnet build tests/tests.vbproj -c Release -nologo -v q -clp:NoSummary
    dotnet build stubs/licence-server/licence-server.vbproj -c Release -nologo -v q -clp:NoSummary
}

# The environment of every run: the stand-ins for Windows, its registry and the licence server.
export MONO_CONFIG=$out/mono.config MONO_REGISTRY_PATH=$root/stubs/registry
export CC_API_URL=${CC_API_URL:-http://127.0.0.1:$port/}

# Runs the command on the display, or on a new Xvfb with a window manager, which Mono's Windows
# Forms needs to activate a window.
display() {
    if [ -n "${DISPLAY:-}" ]; then
        "$@"
    else
        xvfb-run -a -s "-screen 0 1024x768x24" bash -c 'openbox >/dev/null 2>&1 & sleep 1; "$@"' display "$@"
    fi
}

# Starts the licence stand-in for the command, unless one already answers on the port.
with_licence_server() {
    if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
        mono stubs/licence-server/bin/Release/net48/licence-server.exe "http://127.0.0.1:$port/" &
        local server=$!
        trap "kill $server 2>/dev/null || true" EXIT
        sleep 1
    fi
    "$@"
}

case "${1:-}" in
    build) build ;;
    test)
        build
        runner=$(ls "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/*/tools/net472/xunit.console.exe | tail -1)
        set +e
        # The tests' own registry: a copy of the stand-in's, and a new home for the current user's.
        MONO_REGISTRY_PATH=$(mktemp -d) HOME=$(mktemp -d)
        cp -r stubs/registry/. "$MONO_REGISTRY_PATH"
        with_licence_server display timeout 1200 mono "$runner" tests/bin/Release/net48/tests.dll -noappdomain -parallel none "${@:2}" \
            | tee "$out/test.log"
        status=${PIPESTATUS[0]}
        set -e
        read -r total errors failed skipped < <(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out/test.log" | tail -1)
        echo "tests: $((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
        exit "$status"
        ;;
    start)
        shift
        [ -f "$out/cookiecrumble" ] || build
        with_licence_server display "$out/cookiecrumble" cookiecrumble/src/bin/Release/net48/cookiecrumble.exe "$@"
        ;;
    *) sed -n '2,6p' "$0"; exit 2 ;;
esac
