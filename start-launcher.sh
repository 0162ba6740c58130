#!/bin/bash
# Starts the launcher (002_Project) under Mono with the stand-ins from stubs/launcher:
# a program folder with the host stand-in under each program name (Path1 and BEW1 in the
# launcher's startup registry key point at it), xdg-open on PATH, and libshell32.so for the
# file operations. Build first with ./test.sh (or the build lines in it).
# The program folder is $LAUNCHER_APP (default stubs/launcher/bin/app); a window needs $DISPLAY
# (use xvfb-run -a ./start-launcher.sh where there is none).
set -e
root=$(cd "$(dirname "$0")" && pwd)
app=${LAUNCHER_APP:-$root/stubs/launcher/bin/app}
"$root/stubs/launcher/setup.sh" "$app"

reg=$HOME/.mono/registry/CurrentUser/software/samplevendor/buildingeditor5/startup
mkdir -p "$reg"
[ -f "$reg/values.xml" ] || printf '<values>\n</values>\n' > "$reg/values.xml"
APP=$app perl -0pi -e 's#<value name="(Path1|BEW1)"\s+type="string">[^<]*</value>\n##g;
  s#</values>#<value name="Path1" type="string">$ENV{APP}</value>\n<value name="BEW1" type="string">$ENV{APP}</value>\n</values>#' "$reg/values.xml"

export PATH=$root/stubs/launcher/path:$PATH
export LD_LIBRARY_PATH=$root/stubs/launcher/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}
export MONO_IOMAP=all
exec mono "$root/002_Project/src/bin/Debug/net48/Project.exe" "$@"
