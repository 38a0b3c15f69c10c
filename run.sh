#!/usr/bin/env bash
# ElneTec on Linux (Mono + Xvfb), with the stand-ins from stubs/.
#   bash run.sh test       install what is missing, build, run every test
#   bash run.sh app        the settlement window (ElneTec.exe)
#   bash run.sh telegram   the bot console (ElneTec.exe telegram) against the stand-in server
set -euo pipefail
cd "$(dirname "$0")"
REPO=$(pwd)
BIN=$REPO/src/bin/Debug/net48

need=()
command -v mono >/dev/null && [ -e /usr/lib/mono/4.5/System.Windows.Forms.dll ] || need+=(mono-runtime mono-devel libmono-system-windows-forms4.0-cil)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
[ -x /usr/lib/postgresql/15/bin/initdb ] || need+=(postgresql)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${need[@]}" >/dev/null
fi
locale -a | grep -qx pl_PL.utf8 || localedef -i pl_PL -f UTF-8 pl_PL.UTF-8

dotnet build tests/ElneTec.Tests/ElneTec.Tests.vbproj -nologo -v q
dotnet build stubs/StandInServer/StandInServer.vbproj -nologo -v q
bash stubs/db.sh "$BIN"

export MONO_IOMAP=all
# the program runs on Polish Windows: Mono takes its culture (pl-PL) from LANG
unset LC_ALL
export LANG=pl_PL.UTF-8
x() { if [ -n "${DISPLAY:-}" ]; then "$@"; else xvfb-run -a -s "-screen 0 1400x900x24" "$@"; fi; }

case "${1:-test}" in
test)
    home=$(mktemp -d)   # the tests' own settings, apart from the user's
    cd tests/ElneTec.Tests/bin/Debug/net48
    # Mono's crash reporter can hang after a native crash: a run that outlasts 20 minutes is ended
    HOME=$home x timeout -k 30 1200 mono "$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: //')xunit.runner.console/2.9.3/tools/net452/xunit.console.exe" ElneTec.Tests.dll -noshadow
    ;;
app)
    cd "$BIN" && x mono ElneTec.exe
    ;;
telegram)
    # This run only: its own settings folder points the bot and ChatGPT at the stand-in server.
    port=${PORT:-8081}
    mkdir -p .run
    mono stubs/StandInServer/bin/Debug/net48/StandInServer.exe "$port" > .run/standin.log 2>&1 &
    trap 'kill $!' EXIT
    export HOME=$REPO/.run/bot-home
    dir=$HOME/.local/share/ElneTec/ElneTec.exe_Url_$(printf '%s' "file://$BIN/ElneTec.exe" | sha1sum | cut -c1-40)
    mkdir -p "$dir"
    cat > "$dir/user.config" <<XML
<?xml version="1.0" encoding="utf-8"?>
<configuration>
  <configSections>
    <sectionGroup name="userSettings" type="System.Configuration.UserSettingsGroup, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089">
      <section name="ElneTec.My.MySettings" type="System.Configuration.ClientSettingsSection, System, Version=4.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089" requirePermission="false" />
    </sectionGroup>
  </configSections>
  <userSettings><ElneTec.My.MySettings>
    <setting name="TelegramBotToken" serializeAs="String"><value>123456:standin</value></setting>
    <setting name="TelegramBotApiUrl" serializeAs="String"><value>http://127.0.0.1:$port</value></setting>
    <setting name="ChatGPT_API" serializeAs="String"><value>standin</value></setting>
    <setting name="ChatGPT_ApiUrl" serializeAs="String"><value>http://127.0.0.1:$port/{0}/{1}</value></setting>
  </ElneTec.My.MySettings></userSettings>
</configuration>
XML
    cd "$BIN" && x mono ElneTec.exe telegram
    ;;
*) echo "usage: bash run.sh test|app|telegram" >&2; exit 2 ;;
esac
