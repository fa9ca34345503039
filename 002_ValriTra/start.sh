#!/usr/bin/env bash
# Starts ValriTra: MariaDB (.ci/services) and the SAT stand-in stubs/SatStub when they are not
# answering, points the program's SAT URLs at the stand-in, and runs the program with its 11 start
# fields encoded as the program decodes them (paths get Windows separators, which MONO_IOMAP maps).
# Usage: start.sh [RFC Nombre FechaIni FechaFin Dir_Entrega Dir_Bitacora Fiel_Cer Fiel_Key Fiel_Password Tipo_Descarga Version]
# Without arguments: a demo with the test e.firma, MANUAL mode. SAT_PORT chooses the stand-in's port.
set -e
top=$(cd "$(dirname "$0")/.." && pwd); here=$top/002_ValriTra; bin=$here/src/bin/Debug/net48
port=${SAT_PORT:-8787}; stub=$top/stubs/SatStub
if [ $# -eq 0 ]; then  # the demo works on a copy of the test e.firma (Guardar writes the PFX beside the .cer)
  d=$HOME/ValriTra; mkdir -p "$d"; cp "$here"/tests/data/fiel.cer "$here"/tests/data/fiel.key "$d"/
  set -- AAA010101AAA "Empresa Demo" 2026-01-01 2026-03-31 "$d/Descargas" "$d/Bitacora" "$d/fiel.cer" "$d/fiel.key" 12345678a MANUAL 8.0
fi
[ -f "$bin/ValriTra.exe" ] && [ -f "$stub/bin/Debug/net48/SatStub.exe" ] || dotnet build "$top/Cfdi.slnx" -nologo -v q
bash "$top/.ci/services" >/dev/null
if ! (: <>/dev/tcp/127.0.0.1/$port) 2>/dev/null; then
  mono "$stub/bin/Debug/net48/SatStub.exe" "$port" "$stub/data" >/dev/null 2>&1 &
  for i in $(seq 1 30); do (: <>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 1; done
fi
sed -i -E "s#(key=\"url[A-Za-z]*\" value=\")[a-z]+://[^/]*/#\1http://127.0.0.1:$port/#" "$bin/ValriTra.exe.config"
mkdir -p "$5"
campos=""; n=0
for c in "$@"; do n=$((n + 1)); [ $n -ge 5 ] && [ $n -le 8 ] && c=${c//\//\\}; campos="$campos${campos:+|}$c"; done
# The program's own pair (CodificaNIP_Password / DecodificaNIP_Password): each character moves one
# code down, except ! ¡ * # $ & ( ) = | + - . which stay.
enc=$(perl -CSA -e 'print join "", map { index("!¡*#\$&()=|+-.", $_) >= 0 ? $_ : chr(ord($_) - 1) } split //, $ARGV[0]' "$campos")
cd "$bin" && MONO_IOMAP=all exec mono ValriTra.exe "$enc"
