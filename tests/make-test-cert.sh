#!/usr/bin/env bash
# Makes a throw-away RSA certificate "/C=JP/O=Test/CN=<name>" and adds it, with its private key,
# to Mono's CurrentUser "My" store, unless a certificate of that name is there already.
# Under Mono its X509Certificate2.Subject reads "CN=<name>, O=Test, C=JP" (certmgr lists it reversed). Usage: make-test-cert.sh "<name>" [dir]
# The PEM certificate and key stay in dir (default: a temporary folder) as <name>.crt/.key.
set -eu
name="$1"; dir="${2:-$(mktemp -d)}"
mkdir -p "$dir" ~/.config/.mono/certs/My
base="$dir/${name// /_}"
# Test classes run side by side: one script at a time, so a name is added once.
exec 9>~/.config/.mono/make-test-cert.lock; flock 9
if certmgr -list -c My 2>/dev/null | grep -q "C=JP, O=Test, CN=$name\$"; then exit 0; fi
# Mono pads each part of the private key to its full length, and its TLS library then refuses a part
# padded into a non-minimal integer (a 0 byte before one under 0x80): the certificate reads as having
# no private key. Such a key (about 1 in 50) is made again.
usable_key() {
  openssl rsa -in "$1" -noout -text 2>/dev/null | awk '
    function check() { if (want && n < want && !(z && n == want - 1)) bad = 1 }
    /^[a-zA-Z]/ { check(); n = 0; z = 0; first = 1
                  want = $1 == "privateExponent:" ? 256 : $1 ~ /^(prime1|prime2|exponent1|exponent2|coefficient):$/ ? 128 : 0; next }
    want { gsub(/:/, " "); for (i = 1; i <= NF; i++) { if (first && $i == "00") z = 1; else n++; first = 0 } }
    END { check(); exit bad }'
}
until openssl genrsa -out "$base.key" 2048 2>/dev/null && usable_key "$base.key"; do :; done
openssl req -x509 -key "$base.key" -days 3650 -subj "/C=JP/O=Test/CN=$name" -out "$base.crt"
openssl pkcs12 -export -in "$base.crt" -inkey "$base.key" -out "$base.pfx" -passout pass:test \
  -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
certmgr -add -c -p test My "$base.pfx" >/dev/null
