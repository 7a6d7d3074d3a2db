#!/bin/sh
# Stand-in for the signing programs: the path to give in the signer options (OPZIONI); runs Firma.exe under Mono.
exec mono "$(dirname "$0")/bin/Debug/Firma.exe" "$@"
