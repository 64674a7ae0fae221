#!/usr/bin/env bash
# Starts NorveTia with its stand-ins: the bus and helper service with [port count] ports (default:
# the PortCount registry value, else 1), the remote service server stand-in with its sample data
# (clients on 127.0.0.1:10001, diallers on 127.0.0.1:10002), then NorveTia on $DISPLAY.
# Run ./build-and-test.sh (or dotnet build RemoteServiceApp.sln) first.
cd "$(dirname "$0")"
export MONO_IOMAP=all
bin=001_NorveTia/src/bin/Debug/net48
server=stubs/RemoteServiceServer/bin/Debug/net48
mono "$bin/RSAHelperService.exe" "$@" &
helper=$!
mono "$server/RemoteServiceServer.exe" 10001 10002 "$server/sample-data.txt" &
server_pid=$!
sleep 2
mono "$bin/NorveTia.exe"
kill $helper $server_pid
