# Environment for running the program and its tests here (Mono on Linux); source it: . ./env.sh
# pt_BR (ISO-8859-1) gives Mono the culture pt-BR and Encoding.Default = Windows-1252, as on Brazilian Windows.
# MONO_IOMAP=all lets the Windows paths of the code (.\SAT\XML\, .\ssintg.ini) work as they are.
# LD_PRELOAD brings in the stand-ins of stubs/out/preload/ (kernel32, the serial port's modem lines on a pty, the report engine DNReport).
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
export LANG=pt_BR LC_ALL=pt_BR MONO_IOMAP=all
for f in "$ROOT"/stubs/out/preload/*.so; do
  [ -f "$f" ] && export LD_PRELOAD="$f${LD_PRELOAD:+:$LD_PRELOAD}"
done
# 003's VarInis declares Lib "kernel32" (no ".dll"): Mono looks for libkernel32.so on the library path.
export LD_LIBRARY_PATH="$ROOT/stubs/out/preload${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
