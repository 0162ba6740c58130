#!/bin/bash
# Builds everything (the stand-ins, both programs, the tests) and runs every test project under
# tests/ with xvfb-run. Needs the .NET SDK, Mono, xvfb, xauth and gcc (.ci/run installs them).
set -e
root=$(cd "$(dirname "$0")" && pwd)
cd "$root"

# Stand-ins (stubs/launcher): the suite's programs, shell32's SHFileOperation, xdg-open (a script)
dotnet build stubs/launcher/host/Host.vbproj -nologo -o stubs/launcher/bin
gcc -shared -fPIC -O2 -o stubs/launcher/bin/libshell32.so stubs/launcher/shfileop.c

# The programs
dotnet build 001_Project/src/Project.vbproj -nologo
dotnet build 002_Project/src/Project.vbproj -nologo

# The tests. The launcher's run with their own empty HOME, so its registry (~/.mono/registry)
# and the trash stay out of the user's own, and with MONO_IOMAP=all for its "\" paths (001 runs
# without it: its c:\temp\… debug files are files of those very names).
export LAUNCHER_APP=$(mktemp -d)/app
stubs/launcher/setup.sh "$LAUNCHER_APP"
export PATH=$root/stubs/launcher/path:$PATH
export LD_LIBRARY_PATH=$root/stubs/launcher/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}
rc=0
for p in tests/*/*.vbproj; do
    dotnet build "$p" -nologo
    if [[ $p == tests/LauncherTests/* ]]; then
        HOME=$(mktemp -d) MONO_IOMAP=all xvfb-run -a dotnet test "$p" --no-build -nologo || rc=1
    else
        xvfb-run -a dotnet test "$p" --no-build -nologo || rc=1
    fi
done
exit $rc
