#!/usr/bin/env bash
# Builds the program, its library, the tests and the stand-ins in stubs/.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build CSVImportUtility.slnx -nologo -v:q
if [ -f stubs/native/Makefile ]; then make -s -C stubs/native; fi
