#!/usr/bin/env bash
# Starts NorveTia with its stand-ins: the bus and helper service with [port count] ports (default
# 1), the remote service server stand-in with its sample data, the error-report stand-in (as
# http_proxy, reports to error-reports.txt), then NorveTia on $DISPLAY.
# Multi-port mode dials the server on port 10001; in single-port mode NorveTia's IP loopback takes
# port 10001, so the server listens on 10003 (enter the centre's host as 127.0.0.1:10003).
# Diallers connect to 127.0.0.1:10002. Build first: dotnet build RemoteServiceApp.sln
cd "$(dirname "$0")"
export MONO_IOMAP=all
ports=${1:-1}
server_port=10001
[ "$ports" -lt 2 ] && server_port=10003
bin=001_NorveTia/src/bin/Debug/net48
server=stubs/RemoteServiceServer/bin/Debug/net48
mono "$bin/RSAHelperService.exe" "$ports" &
pids=$!
mono "$server/RemoteServiceServer.exe" $server_port 10002 "$server/sample-data.txt" &
pids="$pids $!"
mono stubs/ErrorReportService/bin/Debug/net48/ErrorReportService.exe 18080 error-reports.txt &
pids="$pids $!"
export http_proxy=http://127.0.0.1:18080/
sleep 2
LD_PRELOAD=$PWD/$bin/libptymodemlines.so mono "$bin/NorveTia.exe"
kill $pids
