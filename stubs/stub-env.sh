# Sourced by start.sh and test.sh. Builds the program and the stubs, makes a certificate for the
# three update hosts, trusts it in a Mono store of this run only (XDG_CONFIG_HOME), and offers:
#   start_stub PORT [switch...]  starts the update server stand-in; stopped when the shell exits
#   lay_wws DIR                  lays the sample WWS folder with the program, SqlPumpe and the
#                                installed products of stubs/data/installiert.json
root=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
for p in src/UpdateAssistent.vbproj stubs/UpdateServer stubs/SqlPumpe; do
  dotnet build "$root/$p" -v q -nologo >/dev/null
done
export MONO_IOMAP=all
STUB_RUN=$(mktemp -d /tmp/wws-stub.XXXXXX)
openssl req -x509 -newkey rsa:2048 -nodes -days 2 -subj "/CN=updates.example" \
  -addext "subjectAltName=DNS:updates.example,DNS:www.updates.example,DNS:www.wws-updates.example" \
  -addext "basicConstraints=critical,CA:TRUE" \
  -keyout "$STUB_RUN/key.pem" -out "$STUB_RUN/cert.pem" 2>/dev/null
openssl pkcs12 -export -inkey "$STUB_RUN/key.pem" -in "$STUB_RUN/cert.pem" -out "$STUB_RUN/stub.pfx" -passout pass:stub \
  -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1
export XDG_CONFIG_HOME="$STUB_RUN/config"
cert-sync --quiet --user "$STUB_RUN/cert.pem" >/dev/null
stub_pids=()
trap 'kill "${stub_pids[@]}" 2>/dev/null' EXIT

start_stub() {
  local port=$1; shift
  mono "$root/stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe" "$port" "$STUB_RUN/stub.pfx" "$@" > "$STUB_RUN/server-$port.log" 2>&1 &
  stub_pids+=($!)
  for _ in $(seq 50); do grep -q listening "$STUB_RUN/server-$port.log" && return; sleep 0.2; done
  echo "update server stub did not start" >&2; cat "$STUB_RUN/server-$port.log" >&2; return 1
}

lay_wws() {
  cp -r "$root/stubs/wws" "$1"
  cp "$root"/src/bin/Debug/net48/* "$root"/stubs/SqlPumpe/bin/Debug/net48/SqlPumpe.exe "$1/"
  sed -i "s|^DB1=.*|DB1=$1/DB|" "$1/wws.ini"
  mono "$root/stubs/UpdateServer/bin/Debug/net48/UpdateServer.exe" --install "$1"
}
