#!/bin/bash
# Installs what a fresh Debian machine needs, builds every part and runs the tests under mono,
# inside a network namespace of their own (no datagram leaves the machine) and under Xvfb.
# The runner is copied beside the tests, so the program's own paths (Application.StartupPath)
# are the tests' folder. Arguments go to the runner (for example -method "*Search*"). The tests
# run in the runner's own domain: once, unloading a test domain ended mono in libgdiplus
# (a font freed twice) before the summary was written.
set -eo pipefail
cd "$(dirname "$0")"
if [ "$(id -u)" = 0 ] && ! { command -v mono && command -v xvfb-run && command -v sqlite3 && command -v socat && command -v unshare && command -v ip && command -v xdotool && command -v gcc && [ -e /usr/share/fonts/truetype/wqy/wqy-zenhei.ttc ]; } >/dev/null; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth xdotool sqlite3 libsqlite3-0 socat iproute2 gcc fonts-wqy-zenhei >/dev/null
fi
dotnet build UWVMSControls.slnx -nologo -v q
gcc -shared -fPIC -O2 -o stubs/GpsModule/bin/Debug/libptymodem.so stubs/GpsModule/ptymodem.c -ldl
cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* tests/bin/Debug/
cd tests/bin/Debug
export MONO_IOMAP=all
export LD_PRELOAD="$PWD/../../../stubs/GpsModule/bin/Debug/libptymodem.so"
unshare -n bash -c 'ip link set lo up && exec xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe Tests.dll -parallel none -noappdomain "$@"' runner "$@" 2>&1 | tee /tmp/uwvms-tests.log
