#!/bin/bash
# The start: ./run.sh 007_CPactiveX starts that program; ./run.sh [--gstar] PART... starts the CAD host
# with those plug-ins. Builds first when needed.
cd "$(dirname "$0")"
export MONO_IOMAP=all
[ -f bin/CPactiveX.exe ] || dotnet build suite.sln -nologo -v q >&2 || exit 1
if [ "$1" = "007_CPactiveX" ]; then
    exec mono bin/CPactiveX.exe
fi
echo "No CAD host yet: only 007_CPactiveX starts." >&2
exit 1
