#!/usr/bin/env bash
# Start script of the suite: points the Windows environment variables that the programs read at
# folders under one writable base, lets Mono map "\" paths, and starts the chosen program.
#   ./run.sh <Program> [arguments]      e.g. ./run.sh TwainConfigApp
#   . ./run.sh                          (sourced: sets the environment only; tests use it so)
# The base is $SUITE_BASE, by default ./run beside this script.
suite_root=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
base=${SUITE_BASE:-$suite_root/run}
export SUITE_BASE=$base
export APPDATA=$base/AppData/Roaming LOCALAPPDATA=$base/AppData/Local
export PROGRAMDATA=$base/ProgramData ALLUSERSPROFILE=$base/ProgramData
export TEMP=$base/Temp TMP=$base/Temp USERPROFILE=$base/User
export WINDIR=$base/Windows SYSTEMROOT=$base/Windows
mkdir -p "$APPDATA" "$LOCALAPPDATA" "$PROGRAMDATA" "$TEMP" "$USERPROFILE" "$WINDIR"
export MONO_IOMAP=all
# Mono keeps the registry as files: HKLM under MONO_REGISTRY_PATH, HKCU under $HOME/.mono, so the
# user's home is the base's user folder too (one registry per base)
export MONO_REGISTRY_PATH=$base/registry HOME=$USERPROFILE
# Mono's special folders ApplicationData and LocalApplicationData are these
export XDG_CONFIG_HOME=$APPDATA XDG_DATA_HOME=$LOCALAPPDATA
# Web requests go to the XML-RPC server stand-in on this machine (./run.sh XmlRpcServer), never to
# the fixed hosts and addresses that the code names. Restores follow it too: build before sourcing this.
export http_proxy=${SUITE_HTTP_PROXY:-http://127.0.0.1:8015}
if [ "${BASH_SOURCE[0]}" != "$0" ]; then return 0; fi
[ $# -ge 1 ] || { echo "usage: $0 <Program> [arguments]" >&2; exit 2; }
prog=$1; shift
exec mono "$suite_root/bin/$prog.exe" "$@"
