#!/usr/bin/env bash
# Builds every project of the program: the parts, the stand-ins in stubs/, the examples and the tests.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p .run
rm -f .run/All.slnx .run/All.sln
dotnet new sln -n All -o .run --format sln >/dev/null
find . -path ./.git -prune -o \( -name bin -o -name obj -o -name .run \) -prune -o \( -name '*.csproj' -o -name '*.vbproj' \) -print \
  | sort | xargs dotnet sln .run/All.sln add >/dev/null
dotnet build .run/All.sln -nologo -clp:ErrorsOnly "$@"
