#!/bin/bash
# Starts the program as a user would. Builds the program and the SMS gateway stand-in
# (stubs/Gateway), starts the gateway on 127.0.0.1, points the program's GatewayUrl setting at it
# and runs the program under Mono, inside a virtual display when there is none. The database and
# the settings are made at the first start. The gateway stops when the program ends.
#   ./start.sh            (GATEWAY_PORT chooses the gateway's port, 8088 by default)
set -euo pipefail
cd "$(dirname "$0")"
PORT="${GATEWAY_PORT:-8088}"
OUT=BradeTra/src/bin/Debug/net48
GATEWAY=stubs/Gateway/bin/Debug/net48

dotnet build BradeTra/src/BradeTra.vbproj -nologo -v q
dotnet build stubs/Gateway/Gateway.csproj -nologo -v q

sed -i "s#<add key=\"GatewayUrl\" value=\"[^\"]*\"#<add key=\"GatewayUrl\" value=\"http://127.0.0.1:$PORT/\"#" "$OUT/BradeTra.exe.config"

# The gateway stand-in speaks plain HTTP, while the program's "secure connection" option (registry
# HKCU\SOFTWARE\BradeTra, value UseSSL) is on by default: unless a value is stored already, it is
# stored off before the first start, in Mono's registry emulation (the format Mono writes).
REG="$HOME/.mono/registry/CurrentUser/software/bradetra"
if ! grep -qs 'name="UseSSL"' "$REG/values.xml"; then
	mkdir -p "$REG"
	if [ -f "$REG/values.xml" ]; then
		sed -i 's#</values>#<value name="UseSSL"\ntype="string">False</value>\n</values>#' "$REG/values.xml"
	else
		printf '<values>\n<value name="UseSSL"\ntype="string">False</value>\n</values>\n' > "$REG/values.xml"
	fi
fi

mono "$GATEWAY/Gateway.exe" "$PORT" &
GATEWAY_PID=$!
trap 'kill $GATEWAY_PID 2>/dev/null' EXIT

export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
	mono "$OUT/BradeTra.exe" "$@"
else
	xvfb-run -a -s "-screen 0 1280x1024x24" mono "$OUT/BradeTra.exe" "$@"
fi
