#!/bin/bash
# Starts DescargaMasivaXML with its one encoded argument. Give the 13 plain fields as arguments:
#   RFC CIEC FechaIni FechaFin DirEntrega DirBitacora Automatico(0/1) TipoLogin FielCer FielKey
#   FielPassword TipoComprobante Version(6.0)
# or none for a demo. The fields are joined with "|" and encoded as the program expects:
# Str_Rev, then CodificaNIP_Password (each character code lowered by one, then reversed).
if [ $# -eq 0 ]; then
  set -- AAA010101AAA demo 2026-01-01 2026-01-31 "$HOME/DescargaMasivaXML/xml" \
    "$HOME/DescargaMasivaXML/bitacora" 0 CIEC "" "" "" 1 6.0
fi
plain=$(IFS='|'; echo "$*")
encoded=$(python3 -c 'import sys; r=sys.argv[1][::-1]; print("".join(chr(ord(c)-1) for c in r)[::-1])' "$plain")
MONO_IOMAP=all exec mono "$(dirname "$0")/src/bin/Debug/net48/DescargaMasivaXML.exe" "$encoded"
