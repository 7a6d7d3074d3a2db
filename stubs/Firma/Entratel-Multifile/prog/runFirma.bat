#!/bin/sh
# Stand-in for Entratel-Multifile's runFirma.bat: signs Entratel_MF_cartelle/file_da_firmare into file_firmati with the PIN given.
D="$(dirname "$0")/.."
exec mono "$D/../bin/Debug/Firma.exe" -multifile "$D/Entratel_MF_cartelle" "$1"
