#!/usr/bin/env bash
# Starts one program of the suite from build/: ./start.sh <Program> [arguments]
# e.g. ./start.sh TorbeTor "host:127.0.0.1|id:1234|"  (build first: ./run-tests.sh or dotnet build build.proj)
set -u
ROOT="$(cd "$(dirname "$0")" && pwd)"
PROGRAMA="$1"; shift
export MONO_IOMAP=all
export PATH="$ROOT/stubs/bin:$PATH"
export STANDIN_LOG="${STANDIN_LOG:-$ROOT/build/standins.log}"
# The update server's host name points at this machine.
grep -q "atualizacao.example" /etc/hosts 2>/dev/null || echo "127.0.0.1 atualizacao.example" >> /etc/hosts 2>/dev/null
EXE="${INSTALL_DIR:-$ROOT/build}/$PROGRAMA.exe"
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$EXE" "$@"
else
  exec xvfb-run -a mono "$EXE" "$@"
fi
