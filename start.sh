#!/bin/bash
# Starts one program of the suite under Mono, building it first when it is missing or older
# than its sources, after starting the database (db/start.sh) and writing the configuration its
# start reads (db/settings.sh):  ./start.sh DraneRio|QuabeRix|Etiquetas80|ElriDor [arguments...]
set -u
cd "$(dirname "$0")"
root=$PWD
case "${1:-}" in
    DraneRio)    part=009_DraneRio ;;
    QuabeRix)    part=006_QuabeRix ;;
    Etiquetas80) part=003_Etiquetas80 ;;
    ElriDor)     part=011_ElriDor ;;
    *) echo "usage: ./start.sh DraneRio|QuabeRix|Etiquetas80|ElriDor [arguments...]"; exit 2 ;;
esac
name=$1
shift
proj=$part/src/$name.vbproj
exe=$part/src/bin/Debug/$name.exe
if [ ! -f "$exe" ] || [ -n "$(find "$part" 009_DraneRio/src 006_QuabeRix/src/Global.vb lib stubs Directory.Build.props -newer "$exe" -type f -not -path '*/bin/*' -not -path '*/obj/*' -print -quit)" ]; then
    dotnet build "$proj" -nologo -v q -clp:ErrorsOnly || exit 1
fi
[ -f "$exe" ] || { echo "$name does not build to a program yet ($exe is missing)"; exit 1; }
bash db/start.sh >/dev/null || { echo "db/start.sh failed"; exit 1; }
bash db/settings.sh "$exe" || exit 1
export MONO_IOMAP=all LANG=pt_BR.UTF-8 LC_ALL=pt_BR.UTF-8  # the code expects Brazilian dates and numbers
export PATH="$root/stubs/vbnc:$root/stubs/calc:$PATH"
cd "$(dirname "$exe")"
[ "$name" = QuabeRix ] && mkdir -p "C:/Rh800"  # its start log C:\Rh800\HToolProcIn_*.log, here under MONO_IOMAP
exec mono "$name.exe" "$@"
