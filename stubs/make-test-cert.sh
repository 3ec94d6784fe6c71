#!/bin/bash
# Makes the test certificate for the signer stand-in and frmSigner: self-made, its issuer naming
# HERMES, put with its private key into Mono's current-user personal store. Does nothing when the
# store has it already.
set -e
if certmgr -list -c My 2>/dev/null | grep -q "HERMES Test"; then
    exit 0
fi
dir=$(mktemp -d)
openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=TRS Test Signer/O=HERMES Test" \
    -keyout "$dir/key.pem" -out "$dir/cert.pem" 2>/dev/null
openssl x509 -in "$dir/cert.pem" -outform DER -out "$dir/test.cer"
openssl pkcs12 -export -inkey "$dir/key.pem" -in "$dir/cert.pem" -out "$dir/test.pfx" -passout pass:test \
    -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
certmgr -add -c My "$dir/test.cer" >/dev/null
certmgr -importKey -c -p test My "$dir/test.pfx" >/dev/null
rm -rf "$dir"
