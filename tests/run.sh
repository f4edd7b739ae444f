#!/usr/bin/env bash
# Builds and starts the site (and a copy of it whose user has no rights), then runs the tests.
set -euo pipefail
cd "$(dirname "$0")/.."
./start.sh
rm -rf .run/bez-praw
cp -r src .run/bez-praw
sed -i 's/key="rights" value="[^"]*"/key="rights" value=""/' .run/bez-praw/web.config
./start.sh .run/bez-praw 8081
dotnet test tests/Tests.vbproj
