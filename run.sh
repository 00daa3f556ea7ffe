#!/bin/bash
# The start. ./run.sh 007_CPactiveX starts that program; ./run.sh [--gstar] PART... starts the CAD
# host with those plug-ins (--gstar: the GstarCAD stand-in). Builds first when needed.
cd "$(dirname "$0")"
export MONO_IOMAP=all
[ -f bin/cadhost.exe ] && [ -f bin/licenceserver.exe ] || dotnet build suite.sln -nologo -v q >&2 || exit 1
if [ "$1" = "007_CPactiveX" ]; then
    exec mono bin/CPactiveX.exe
fi
args=()
for part in "$@"; do
    if [ "$part" = "--gstar" ]; then
        args+=("$part")
    else
        project=$(ls "${part%/}"/src/*.vbproj 2>/dev/null | head -1)
        [ -n "$project" ] || { echo "No part $part" >&2; exit 1; }
        args+=("bin/$(basename "$project" .vbproj).dll")
    fi
done
# The licence stand-in (stubs/licence), reached through http_proxy by the parts' licence web checks.
port_file=$(mktemp)
mono bin/licenceserver.exe > "$port_file" &
licence=$!
trap 'kill $licence 2>/dev/null; rm -f "$port_file"' EXIT
while [ ! -s "$port_file" ]; do sleep 0.1; done
export http_proxy=http://127.0.0.1:$(head -1 "$port_file")
mono bin/cadhost.exe "${args[@]}"
