#!/usr/bin/env bash
# Makes a throw-away RSA certificate "/C=JP/O=Test/CN=<name>" and adds it, with its private key,
# to Mono's CurrentUser "My" store, unless a certificate of that name is there already.
# Under Mono its X509Certificate2.Subject reads "CN=<name>, O=Test, C=JP" (certmgr lists it reversed). Usage: make-test-cert.sh "<name>" [dir]
# The PEM certificate and key stay in dir (default: a temporary folder) as <name>.crt/.key.
set -eu
name="$1"; dir="${2:-$(mktemp -d)}"
mkdir -p "$dir" ~/.config/.mono/certs/My
base="$dir/${name// /_}"
if certmgr -list -c My 2>/dev/null | grep -q "C=JP, O=Test, CN=$name\$"; then exit 0; fi
openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/C=JP/O=Test/CN=$name" \
  -keyout "$base.key" -out "$base.crt" 2>/dev/null
openssl pkcs12 -export -in "$base.crt" -inkey "$base.key" -out "$base.pfx" -passout pass:test \
  -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
certmgr -add -c -p test My "$base.pfx" >/dev/null
