#!/usr/bin/env bash
# Makes this machine stand in for what 001 finds on a Windows client of Sistema TS:
# the .NET 4.8 entry in the registry (Mono's), the service's public certificate at
# <disk>:\FENDENIX\PUBLIC\SanitelCF.cer (the disk is "/" under Mono), both service host names
# mapped to this machine with a trusted CA, and the SistemaTS stand-in server started on 127.0.0.1:443.
set -euo pipefail
cd "$(dirname "$0")"
certificati="$PWD/SistemaTS/certs"
mkdir -p "$certificati"
host_names="invioSS730p.sanita.finanze.it invioSS730pTest.sanita.finanze.it"

csharp -e 'var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@"SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full"); k.SetValue("Version", "4.8.09032"); k.SetValue("Install", 1); k.Close();'

if [ ! -f "$certificati/server.crt" ]; then
  cd "$certificati"
  # A name of its own for each CA made, so that one made by an earlier checkout and still trusted is not taken for it.
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=SistemaTS stand-in CA $(date +%s%N)" -keyout ca.key -out ca.crt 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=invioSS730p.sanita.finanze.it" -keyout server.key -out server.csr 2>/dev/null
  printf 'subjectAltName=DNS:invioSS730p.sanita.finanze.it,DNS:invioSS730pTest.sanita.finanze.it\n' > server.ext
  openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -days 3650 -extfile server.ext -out server.crt 2>/dev/null
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=SanitelCF stand-in" -keyout sanitel.key -out sanitel.crt 2>/dev/null
  openssl x509 -in sanitel.crt -outform der -out sanitel.cer
  # The same key in a PKCS#12 file that Mono reads, for the tests that decrypt the PIN.
  openssl pkcs12 -export -in sanitel.crt -inkey sanitel.key -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -out sanitel.pfx
  cd - >/dev/null
fi
mkdir -p "/:/FENDENIX/PUBLIC" "/:/FENDENIX/TMP"
cp "$certificati/sanitel.cer" "/:/FENDENIX/PUBLIC/SanitelCF.cer"
cert-sync --quiet --user "$certificati/ca.crt"

for nome in $host_names; do
  grep -q " $nome\$" /etc/hosts || echo "127.0.0.1 $nome" >> /etc/hosts
done

if ! (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null; then
  dotnet build SistemaTS/SistemaTS.vbproj -v q -nologo >/dev/null
  nohup dotnet SistemaTS/bin/Debug/net10.0/SistemaTS.dll "$certificati" SistemaTS/utenti.csv > SistemaTS/server.log 2>&1 &
  for _ in $(seq 1 60); do
    (exec 3<>/dev/tcp/127.0.0.1/443) 2>/dev/null && break
    sleep 0.5
  done
fi
