# Sourced by start.sh and test.sh: builds the host stand-ins (help viewer, SQL*Plus) into stubs/bin
# and puts that folder on the PATH, so the program finds them as it would find the real hosts.
_stubs="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
mkdir -p "$_stubs/bin"
for _host in hh sqlplus; do
  [ -d "$_stubs/$_host" ] || continue
  _proj=$(ls "$_stubs/$_host"/*.vbproj 2>/dev/null | head -1)
  [ -n "$_proj" ] || continue
  if [ ! -e "$_stubs/bin/.$_host.built" ] || [ -n "$(find "$_stubs/$_host" -newer "$_stubs/bin/.$_host.built" -name '*.vb*' 2>/dev/null)" ]; then
    dotnet build "$_proj" -v q -nologo -o "$_stubs/bin/$_host.out" >/dev/null && touch "$_stubs/bin/.$_host.built"
  fi
done
# the program starts the viewer as "hh" and SQL*Plus as "sqlplusw.exe"; mono runs a managed exe directly
[ -f "$_stubs/bin/hh.out/hh.exe" ] && cp -f "$_stubs/bin/hh.out/hh.exe" "$_stubs/bin/hh" && chmod +x "$_stubs/bin/hh"
for _exe in "$_stubs"/bin/sqlplus.out/*.exe; do
  [ -f "$_exe" ] && cp -f "$_exe" "$_stubs/bin/sqlplusw.exe" && chmod +x "$_stubs/bin/sqlplusw.exe"
done
export PATH="$_stubs/bin:$PATH"
# the Command window looks for sqlplusw.exe in the folders of the variable "path", split at ";"
export path="$_stubs/bin"
export MONO_IOMAP=all
