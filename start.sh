#!/bin/bash
# Builds everything, starts the stand-in educational system, runs the program, and stops the system when the program exits.
cd "$(dirname "$0")" && dotnet build GPACalculator.slnx -v q || exit 1
mono stubs/EduServer/bin/Debug/net48/EduServer.exe & server=$!
sleep 1
MONO_BROWSER_ENGINE=webkit MONO_PATH=stubs/MonoWebKit/bin/Debug/net48 mono src/bin/Debug/net48/GPACalculator.exe
kill $server
