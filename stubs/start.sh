#!/usr/bin/env bash
# Starts the program on this machine: builds it if needed, keeps the stand-in's registry in a folder
# of its own (MONO_REGISTRY_PATH, by default .run/registry), writes the installation's key where its
# values are missing (ServerPath from SERVER_PATH, by default .run/server; BatchesInSQL from
# BATCHES_IN_SQL, by default 1) and starts the program with mono.
set -e
root=$(cd "$(dirname "$0")/.." && pwd)
exe=$root/src/bin/Debug/net48/KCBatchRemovalandExportUtility.exe
dotnet build "$root/src" -nologo -v q >/dev/null
export MONO_REGISTRY_PATH=${MONO_REGISTRY_PATH:-$root/.run/registry}
export SERVER_PATH=${SERVER_PATH:-$root/.run/server} BATCHES_IN_SQL=${BATCHES_IN_SQL:-1}
mkdir -p "$SERVER_PATH/Batches"
csharp -e '
var key = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Kofax Image Products\Ascent Capture\3.0");
if (key.GetValue("CurrentVersion") == null) key.SetValue("CurrentVersion", "10.0");
if (key.GetValue("ServerPath") == null) key.SetValue("ServerPath", Environment.GetEnvironmentVariable("SERVER_PATH"));
if (key.GetValue("BatchesInSQL") == null) key.SetValue("BatchesInSQL", Environment.GetEnvironmentVariable("BATCHES_IN_SQL"));
key.Close();'
exec mono "$exe" "$@"
