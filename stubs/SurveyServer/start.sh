#!/usr/bin/env bash
# Stand-in for the online survey services: builds the SurveyServer stub, starts it in the background on
# 127.0.0.1:PORT (default 8766; its pid is printed) and points the built program at it by adding the
# SurveyRedirect request modules to Belreno.exe.config (a rebuild of the program writes that file anew).
# Usage: stubs/SurveyServer/start.sh [PORT] [folder of Belreno.exe]
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8766}
bin=${2:-$here/../../Belreno/src/bin/Debug/net48}
dotnet build -v q -clp:NoSummary "$here/SurveyServer.vbproj" >/dev/null
mkdir -p "$bin"
cp "$here/bin/Debug/net48/SurveyServer.exe" "$bin/"
creator='type="System.Net.HttpRequestCreator, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089"'
block="<!--survey stand-in--><appSettings><add key=\"SurveyServer\" value=\"http://127.0.0.1:$port\" /></appSettings><system.net><webRequestModules>\
<remove prefix=\"http\" /><remove prefix=\"https\" /><add prefix=\"http://\" type=\"SurveyServer.SurveyRedirect, SurveyServer\" />\
<add prefix=\"https://\" type=\"SurveyServer.SurveyRedirect, SurveyServer\" /><add prefix=\"http\" $creator /><add prefix=\"https\" $creator />\
</webRequestModules></system.net><!--/survey stand-in-->"
if [ -f "$bin/Belreno.exe.config" ]; then
  sed -i -e 's#<!--survey stand-in-->.*<!--/survey stand-in-->##' -e "s#</configuration>#$block</configuration>#" "$bin/Belreno.exe.config"
else
  echo "<?xml version=\"1.0\" encoding=\"utf-8\"?><configuration>$block</configuration>" > "$bin/Belreno.exe.config"
fi
cd "$here/bin/Debug/net48"
mono SurveyServer.exe "$port" > "${SURVEY_SERVER_LOG:-/dev/null}" 2>&1 &
echo $!
for _ in $(seq 50); do
  (echo > "/dev/tcp/127.0.0.1/$port") 2>/dev/null && exit 0
  sleep 0.2
done
echo "survey stand-in did not answer on port $port" >&2
exit 1
