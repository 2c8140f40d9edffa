#!/usr/bin/env bash
# Starts the updater from a fresh copy of the app folder (001_AutoUpdate/run) and of its shipped
# settings, handing on its own arguments, with the stand-ins of stubs/ running: the update server
# on 127.0.0.1:8765, the main program MainApp.exe and the address opener xdg-open. With
# MAIN_RUNNING=1 the main program is already running when the updater starts; with SERVER_DOWN=1
# the update server is not started.
set -euo pipefail
[ -n "${DISPLAY:-}" ] || exec xvfb-run -a "$0" "$@"
root=$(cd "$(dirname "$0")/.." && pwd)
app=$root/001_AutoUpdate/run
dotnet build -c Release "$root/001_AutoUpdate/src" >/dev/null
rm -rf "$app"
cp -r "$root/001_AutoUpdate/src/bin/Release/net48" "$app"
cc -o "$app/MainApp.exe" "$root/stubs/main-program/MainApp.c"
if [ -z "${SERVER_DOWN:-}" ]; then
    python3 -m http.server 8765 --bind 127.0.0.1 --directory "$root/stubs/update-server" >/dev/null 2>&1 &
fi
trap 'kill $(jobs -p) 2>/dev/null' EXIT
sleep 1
if [ -n "${MAIN_RUNNING:-}" ]; then MAIN_STAY=600 "$app/MainApp.exe" & fi
cd "$app"
PATH=$root/stubs/desktop:$PATH XDG_OPEN_LOG=$app/opened.txt MONO_IOMAP=all mono AutoUpdate.exe "$@"
