#!/usr/bin/env bash
# Starts the site with start.sh, runs both parts' tests against it, then stops the site.
set -e
cd "$(dirname "$0")"
setsid ./start.sh & site=$!
trap 'kill -- -$site' EXIT
until curl -sf -o /dev/null http://127.0.0.1:8080/webform1.aspx; do kill -0 $site; sleep 1; done
dotnet test 001_SampleProjectVB/tests
dotnet test 002_SampleProjectCSharp/tests
