#!/bin/bash
# Starts the SRC column design check (001_Project) under Mono the way the suite's editor does,
# on the stand-in export file and settings in stubs/colsrc. Build first with ./test.sh.
#   ./start-colsrc.sh          batch check (calc_stat 0) into a new work file, then the results
#                              window on it (calc_stat 1), which removes the work file at close
#   ./start-colsrc.sh 2 | 3    the debug starts: c:\temp\exp_col024.txt / a new c:\temp\col2.wrk,
#                              files of those very names in the folder it is started from
# A window needs $DISPLAY (xvfb-run -a ./start-colsrc.sh where there is none); 印刷 needs a
# printer (the PDF printer that .ci/run sets up).
set -e
root=$(cd "$(dirname "$0")" && pwd)
exe=$root/001_Project/src/bin/Debug/net48/Project.exe
stubs=$root/stubs/colsrc
unset MONO_IOMAP
case "${1:-}" in
2|3)
    cp "$stubs/exp_col.txt" 'c:\temp\exp_col024.txt'
    exec mono "$exe" "$1" ;;
*)
    wrk=$(mktemp -u --suffix=.wrk)
    mono "$exe" 0 "$wrk" "$stubs/exp_col.txt" "$stubs/colsrc.ini"
    exec mono "$exe" 1 "$wrk" "$stubs/exp_col.txt" "$stubs/colsrc.ini" ;;
esac
