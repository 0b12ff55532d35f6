#!/bin/bash
# Restores and builds every project of the solution.
set -e
cd "$(dirname "$0")"
dotnet build FrontEnd.sln -nologo -v q -clp:ErrorsOnly "$@"
