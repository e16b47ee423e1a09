#!/bin/sh
# Builds both parts, the library's example and the tests, then runs the tests under Mono.
# Without a display it runs itself again under Xvfb.
set -e
cd "$(dirname "$0")"
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1024x768x24" "$0" "$@"; fi
dotnet build BankSite.slnx -nologo -clp:NoSummary
# Mono's machine registry for this run alone, so the tests leave the machine's as they found it.
MONO_REGISTRY_PATH=$(mktemp -d)
export MONO_REGISTRY_PATH
trap 'rm -rf "$MONO_REGISTRY_PATH"' EXIT
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/Tests.dll -noappdomain -parallel none "$@"
