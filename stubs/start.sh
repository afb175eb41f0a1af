#!/bin/bash
# Starts Sir AdGuard under Mono with its stand-ins: the licence and block-list API stand-in
# (stubs/ApiServer) on 127.0.0.1 serving stubs/blocklist.txt, and a WINDIR of its own seeded with a
# copy of stubs/hosts (never the machine's /etc/hosts). Arguments (/reg, /uninstall) go to the program.
# Build first with the README's build command.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
app="$here/../src/bin/Debug/net48/SirAdGuard.exe"
port="${API_PORT:-8937}"
export WINDIR="${WINDIR:-$HOME/.siradguard-windir}"
export MONO_IOMAP=all
mkdir -p "$WINDIR"
[ -f "$WINDIR/hosts" ] || cp "$here/hosts" "$WINDIR/hosts"

# HKCU lives under ~/.mono/registry: point ApiUrl at the stand-in, keep every other value, and
# create the Run key that Windows always has.
csharp -e "Microsoft.Win32.Registry.SetValue(@\"HKEY_CURRENT_USER\Software\CookieCrumble\", \"ApiUrl\", \"http://127.0.0.1:$port/\"); Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@\"Software\Microsoft\Windows\CurrentVersion\Run\").Close();" >/dev/null

mono "$here/ApiServer/bin/Debug/net48/ApiServer.exe" "$port" "$here/blocklist.txt" &
server=$!
trap 'kill $server 2>/dev/null' EXIT
sleep 1

if [ -n "$DISPLAY" ]; then
    mono "$app" "$@"
else
    xvfb-run -a mono "$app" "$@"
fi
