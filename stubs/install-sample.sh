#!/bin/bash
# Sample installation for the stand-ins: stands in for the product's installer.
#   bash stubs/install-sample.sh <workdir> > env && . env
# Copies the sample TFS collection and DOORS database into <workdir>, puts the stand-in doors.exe
# into a DOORS home, writes the registry values the parts read (Mono keeps the registry as XML files
# under MONO_REGISTRY_PATH) and the configuration file (log path and level, schedule file path),
# and prints the environment to use on standard output. Configured paths are written with
# backslashes and no drive letter, as the code builds its paths; Mono maps them with MONO_IOMAP=all.
set -euo pipefail

if [ $# -ne 1 ]; then
    echo "usage: $0 <workdir>" >&2
    exit 2
fi

stubs="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
mkdir -p "$1"
workdir="$(cd "$1" && pwd)"

# The Windows form of a path of this machine: backslashes, no drive letter.
windows_path() {
    printf '%s' "${1//\//\\}"
}

# Text escaped for an XML attribute or element.
xml_text() {
    local text="${1//&/&amp;}"
    text="${text//</&lt;}"
    text="${text//>/&gt;}"
    printf '%s' "${text//\"/&quot;}"
}

# Writes one registry key as Mono keeps it: <registry>/LocalMachine/<key in lower case>/values.xml.
# Arguments: key (with / between the parts), then name=value pairs (string values).
write_registry_key() {
    local folder="$workdir/registry/LocalMachine/${1,,}"
    shift
    mkdir -p "$folder"
    {
        echo "<values>"
        for pair in "$@"; do
            echo "<value name=\"$(xml_text "${pair%%=*}")\""
            echo "type=\"string\">$(xml_text "${pair#*=}")</value>"
        done
        echo "</values>"
    } > "$folder/values.xml"
}

# Sample TFS collection and DOORS database.
mkdir -p "$workdir/tfs" "$workdir/doors"
cp "$stubs/sample/DefaultCollection.xml" "$workdir/tfs/DefaultCollection.xml"
cp "$stubs/sample/doors-database.xml" "$workdir/doors/database.xml"

# DOORS home with the batch-mode doors.exe, built from stubs/DoorsBatch when it is missing.
doors_exe="$(ls -t "$stubs"/DoorsBatch/bin/*/net48/doors.exe 2>/dev/null | head -n 1 || true)"
if [ -z "$doors_exe" ]; then
    dotnet build "$stubs/DoorsBatch/doors.vbproj" >&2
    doors_exe="$(ls -t "$stubs"/DoorsBatch/bin/*/net48/doors.exe | head -n 1)"
fi
mkdir -p "$workdir/doors-home/bin"
cp "$doors_exe" "$workdir/doors-home/bin/doors.exe"

# Installation folder: the batch-mode DXL script that doors.exe is started with.
install_dir="$workdir/install"
mkdir -p "$install_dir/DOORS_TFS/addins/TFSBatchMode" "$workdir/logs"
: > "$install_dir/DOORS_TFS/addins/TFSBatchMode/BatchMode.dxl"

# Configuration file, read by position: first child = log file path and trace level, second
# child = schedule file path. No comments inside the root element: they would count as children.
config_file="$install_dir/DOORS_TFS/DOORS_TFS_Configuration.xml"
cat > "$config_file" <<EOF
<?xml version="1.0" encoding="utf-8"?>
<DOORS_TFS_Configuration>
  <Log LogFilePath="$(xml_text "$(windows_path "$workdir/logs/DOORS_TFS.log")")" TraceLevel="Verbose" />
  <Scheduler SchedulerInfoFilePath="$(xml_text "$(windows_path "$install_dir/DOORS_TFS/SchedulerInfo.xml")")" />
</DOORS_TFS_Configuration>
EOF

# Registry: HKLM\Software\IBM\DOORS\DOORS_TFS and the DOORS 9.6 home.
write_registry_key "software/ibm/doors/doors_tfs" \
    "ConfigurationFilePath=$(windows_path "$config_file")" \
    "InstallDirectory=$(windows_path "$install_dir")" \
    "SchedulerConfiguration=True"
write_registry_key "software/telelogic/doors/9.6/config" \
    "Home=$(windows_path "$workdir/doors-home")"

# The environment to use.
echo "export MONO_IOMAP=all"
echo "export MONO_REGISTRY_PATH=$(printf '%q' "$workdir/registry")"
echo "export TFS_STANDIN_STORE=$(printf '%q' "$workdir/tfs")"
echo "export DOORS_STANDIN_DATABASE=$(printf '%q' "$workdir/doors/database.xml")"
echo "export ALLUSERSPROFILE=$(printf '%q' "$workdir")"
