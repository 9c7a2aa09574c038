#!/usr/bin/env bash
# Copia File under Mono.
#   bash run.sh [CARTELLA]   builds what is missing and starts the program; CARTELLA (by default
#                            ~/CopiaFiles-disco) is the backup drive, mounted at /media/usb
#   bash run.sh test         builds everything and runs the tests, with a new empty backup drive
#                            and their folders in a new TMPDIR, both removed at the end
# Runs as root: the backup drive is a bind mount in a private mount namespace (unshare -m).
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
dotnet build CopiaFiles.slnx -nologo -v q
make -s -C stubs/native
export MONO_IOMAP=all LANG=it_IT.UTF-8
export LD_LIBRARY_PATH=$root/stubs/native/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}
export PATH=$root/stubs/xdg-open:$PATH
if [ "${1:-}" = test ]; then
    export TMPDIR=$(mktemp -d /var/tmp/copiafiles-test.XXXXXX)
    trap 'rm -rf "$TMPDIR"' EXIT
    disco=$TMPDIR/disco
    mkdir "$disco"
    cd tests/CopiaFiles.Tests/bin/Debug/net48
    cmd=(mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
         CopiaFiles.Tests.dll -parallel none -noshadow)
else
    disco=${1:-$HOME/CopiaFiles-disco}
    mkdir -p "$disco"
    cd CopiaFiles/bin/Debug/net48
    cmd=(mono CopiaFiles.exe)
fi
[ -n "${DISPLAY:-}" ] || cmd=(xvfb-run -a -s "-screen 0 1280x1024x24" "${cmd[@]}")
mkdir -p /media/usb
unshare -m sh -c 'mount --bind "$0" /media/usb && exec "$@"' "$(realpath "$disco")" "${cmd[@]}"
