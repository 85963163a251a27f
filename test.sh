#!/bin/bash
# Builds every part, the stand-ins of stubs/ and the tests, then runs the tests under Mono and Xvfb.
set -e
export DOTNET_CLI_UI_LANGUAGE=en
# The network tests run python3 from the PATH; under pyenv, take the system one, which has the apt modules.
export PYENV_VERSION=system
ROOT="$(cd "$(dirname "$0")" && pwd)"
cd "$ROOT"
make -s -C stubs
dotnet build DraraRen.slnx -nologo -v q -clp:ErrorsOnly
. ./env.sh
xvfb-run -a -s "-screen 0 1024x768x24" bash -c 'openbox >/dev/null 2>&1 & sleep 1; dotnet test DraraRen.slnx --no-build -nologo -v q -m:1'
