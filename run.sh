#!/bin/bash
# FatEl on this machine: builds everything, starts the stand-in servers, lays out the run folder and
# starts the program or the tests (see README.md).
#   ./run.sh start [FatEl arguments]   build, start the servers, run FatEl (under xvfb-run without a display)
#   ./run.sh test                      build, start the servers, run the tests
#   ./run.sh servers | stop            start / stop the SQL Server, mail, printer and SdI stand-ins
set -e
ROOT=$(cd "$(dirname "$0")" && pwd)
RUN="$ROOT/src/bin/Debug/net48"
STATE=${FATEL_STATE:-/tmp/fatel}
SQLPORT=${FATEL_SQL_PORT:-14330}
export MONO_IOMAP=all LANG=${FATEL_LANG:-it_IT.UTF-8} FATEL_MAIL_STATE="$STATE/mail"

build() {
    dotnet build "$ROOT/stubs/SqlServer/SqlServer.vbproj" -nologo -v q
    dotnet build "$ROOT/stubs/SdI/SdI.vbproj" -nologo -v q
    dotnet build "$ROOT/stubs/explorer/explorer.vbproj" -nologo -v q
    dotnet build "$ROOT/tests/FatEl.Tests/FatEl.Tests.vbproj" -nologo -v q
}

servers() {
    mkdir -p "$STATE"
    "$ROOT/stubs/mail/start.sh" start "$STATE/mail"
    if ! (exec 3<>/dev/tcp/127.0.0.1/$SQLPORT) 2>/dev/null; then
        nohup dotnet "$ROOT/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" "$SQLPORT" > "$STATE/sqlserver.log" 2>&1 &
        echo $! > "$STATE/sqlserver.pid"
        for i in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/$SQLPORT) 2>/dev/null && break; sleep 0.2; done
    fi
    # Printer: CUPS with cups-pdf as the default queue PDF (the printed file lands in ~/PDF of the user).
    if ! LC_ALL=C lpstat -r 2>/dev/null | grep -q "is running"; then
        nohup cupsd -f > "$STATE/cupsd.log" 2>&1 &
        echo $! > "$STATE/cupsd.pid"
        for i in $(seq 50); do LC_ALL=C lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
    fi
    lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
    lpadmin -d PDF
}

stop() {
    for P in sdi sqlserver cupsd; do
        [ -f "$STATE/$P.pid" ] && kill "$(cat "$STATE/$P.pid")" 2>/dev/null || true
        rm -f "$STATE/$P.pid"
    done
    "$ROOT/stubs/mail/start.sh" stop "$STATE/mail"
}

layout() {
    # Host detection file: FatEl finds Oliged.xml next to FatEl.exe and connects to the stand-in.
    [ -f "$RUN/Conf.ini" ] || [ -f "$RUN/Start.exe" ] || cat > "$RUN/Oliged.xml" <<EOF
<?xml version="1.0" encoding="utf-8"?>
<Oliged dataBaseName="FATEL"><DBServerName>127.0.0.1,$SQLPORT</DBServerName><DBUsername>sa</DBUsername><DBPassword>fatel</DBPassword></Oliged>
EOF
    # The XML files of the sample invoices already generated or sent (FatEl wrote them from the sample rows).
    cp -r "$ROOT/stubs/SqlServer/Archivio_Invio" "$RUN/"
    # Mono starts a managed explorer.exe from the working folder, so the stand-in sits there and on PATH.
    cp "$ROOT/stubs/explorer/bin/Debug/net48/explorer.exe" "$RUN/"
    chmod +x "$RUN/explorer.exe"
}

case "${1:-start}" in
    start)
        shift || true
        build; servers; layout
        # The SdI stand-in answers every invoice that reaches its mailbox.
        if ! [ -f "$STATE/sdi.pid" ] || ! kill -0 "$(cat "$STATE/sdi.pid")" 2>/dev/null; then
            nohup bash -c "while true; do dotnet '$ROOT/stubs/SdI/bin/Debug/net10.0/SdI.dll' --maildir '$STATE/mail'; sleep 5; done" > "$STATE/sdi.log" 2>&1 &
            echo $! > "$STATE/sdi.pid"
        fi
        cd "$RUN"
        export PATH="$RUN:$PATH"
        if [ -n "$DISPLAY" ]; then mono FatEl.exe "$@"; else xvfb-run -a -s "-screen 0 1400x900x24" mono FatEl.exe "$@"; fi ;;
    test)
        build; servers
        FATEL_SQL_DLL="$ROOT/stubs/SqlServer/bin/Debug/net10.0/SqlServer.dll" xvfb-run -a -s "-screen 0 1400x900x24" \
            dotnet test "$ROOT/tests/FatEl.Tests/FatEl.Tests.vbproj" --no-build -nologo ;;
    servers) servers ;;
    stop) stop ;;
    *) echo "usage: $0 start [args] | test | servers | stop" >&2; exit 2 ;;
esac
