#!/bin/bash
# Starts the program as a user runs it: builds what is missing, then on $DISPLAY (or a new Xvfb at
# 1920x1080) starts openbox, xcompmgr, the sidebar stand-in, the program with mono and then a
# tray (trayer). Ends what it started when the program exits.
cd "$(dirname "$0")" || exit 1
exe=src/bin/Debug/net48/SidebarHideShow.exe
[ -e $exe ] || dotnet build src -v q || exit 1
make -s -C stubs || exit 1
trap 'kill $(jobs -p) 2>/dev/null; wait' EXIT
trap exit TERM INT
await() { for _ in $(seq 100); do "$@" >/dev/null 2>&1 && return; sleep 0.1; done; }
if [ -z "$DISPLAY" ]; then
    Xvfb -displayfd 3 -screen 0 1920x1080x24 3>stubs/out/display 2>/dev/null &
    await test -s stubs/out/display
    export DISPLAY=:$(cat stubs/out/display)
fi
openbox --config-file openbox-rc.xml &
await xprop -root _NET_SUPPORTING_WM_CHECK
xcompmgr &
stubs/out/sidebar &
mapped() { xwininfo -name Sidebar | grep -q IsViewable; }
await mapped
clients=$(xprop -root _NET_CLIENT_LIST)
shown() { [ "$(xprop -root _NET_CLIENT_LIST)" != "$clients" ]; }
LD_LIBRARY_PATH=stubs/out mono $exe &
program=$!
# The tray starts once the main form is shown: the form docks its tray icon while it starts and
# removes it at load, and a tray that docks it after that removal keeps the icon.
await shown
trayer --edge top --align left --widthtype request --height 24 &
wait $program
