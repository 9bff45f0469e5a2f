#!/usr/bin/env bash
# Starts the trading console with its stand-ins on this machine: builds the console and the
# stand-ins, starts the MT4 terminal stand-in (port 55555), the REST API stand-in (port 47800,
# the console's RestApiUrl) and the P2P server stand-in (port 5013), points the console's settings
# at 127.0.0.1 with the user both stand-ins know, and runs the console, under Xvfb when DISPLAY is
# not set. The stand-ins stop when the console ends. Usage: ./start.sh [console arguments]
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
run=$(mktemp -d)
for project in stubs/MT4Terminal/MT4Terminal.csproj stubs/RestApiServer/RestApiServer.csproj \
               stubs/P2PServer/P2PServer.vbproj 005_GARRATORConsole/src/GARRATORConsole.vbproj; do
  dotnet build "$project" -nologo -v q -clp:ErrorsOnly > "$run/build.log" || { cat "$run/build.log"; exit 1; }
done
user=trader@example.com
password=trader
printf '%s:%s\n' "$user" "$password" > "$run/rest-users.txt"
printf '%s %s authorised\n' "$user" "$password" > "$run/p2p-users.txt"
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT
mono stubs/MT4Terminal/bin/Debug/MT4Terminal.exe 55555 "$run/terminal" > "$run/mt4.log" 2>&1 & pids+=($!)
mono stubs/RestApiServer/bin/Debug/RestApiServer.exe 47800 "$run/rest-users.txt" > "$run/rest.log" 2>&1 & pids+=($!)
mono stubs/P2PServer/bin/Debug/P2PServer.exe "$run/p2p-users.txt" 5013 > "$run/p2p.log" 2>&1 & pids+=($!)
echo "stand-in logs in $run"

# The console's settings (Settings.xml in its data folder): the P2P host and the user.
settings="${XDG_CONFIG_HOME:-$HOME/.config}/GARRATOR.Studio/Settings.xml"
mkdir -p "$(dirname "$settings")"
python3 - "$settings" "$user" "$password" <<'EOF'
import os, sys
import xml.etree.ElementTree as ET
path, user, password = sys.argv[1:4]
root = ET.parse(path).getroot() if os.path.exists(path) else ET.Element("Settings")
values = {"P2PHostName": "127.0.0.1", "GARRATORFriendsEnabled": "true", "AutoLogin": "true",
          "Username": user, "Password": password}
for name, value in values.items():
    element = root.find(name)
    if element is None:
        element = ET.SubElement(root, name)
    element.text = value
ET.ElementTree(root).write(path, encoding="utf-8", xml_declaration=True)
EOF
# The 1-click cubes show the symbols of Symbols.xml (edited in the console): the stand-in's, at first.
symbols="$(dirname "$settings")/Symbols.xml"
[ -e "$symbols" ] || printf 'EURUSD\nGBPUSD\nUSDJPY\nEURGBP\nXAUUSD\n' > "$symbols"

console=005_GARRATORConsole/src/bin/Debug/GARRATORConsole.exe
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1280x1024x24" mono "$console" "$@"
else
  mono "$console" "$@"
fi
