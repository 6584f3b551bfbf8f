# Sourced by the stand-in scripts: standin NAME sets up the stand-in server of stubs/NAME (a .NET
# program with its settings.json there) and gives build, listening, start_server and stop_server.
standin() {
  name=$1
  dir=stubs/$name
  settings=$dir/settings.json
  dll=$dir/bin/Debug/net10.0/$name.dll
  port=$(sed -n 's/.*"Port": *\([0-9]*\).*/\1/p' "$settings")
  data=$dir/$(sed -n 's/.*"DataFolder": *"\([^"]*\)".*/\1/p' "$settings")
  pidfile=${TMPDIR:-/tmp}/$name-standin.pid
}
build() { [ -f "$dll" ] && [ -z "$(find "$dir" -name '*.cs' -newer "$dll")" ] || dotnet build "$dir/$name.csproj" -nologo -v q >/dev/null; }
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; }
start_server() {
  build
  if ! listening; then
    nohup dotnet "$dll" "$settings" >"${TMPDIR:-/tmp}/$name-standin.log" 2>&1 &
    echo $! >"$pidfile"
    for _ in $(seq 100); do listening && break; sleep 0.1; done
  fi
}
stop_server() {
  pid=$(cat "$pidfile" 2>/dev/null || true)
  [ -n "$pid" ] && kill "$pid" 2>/dev/null || true
  rm -f "$pidfile"
}
