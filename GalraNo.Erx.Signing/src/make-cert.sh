#!/usr/bin/env bash
# Makes this installation's e-prescribing signing certificate (run by the build of GalraNo.Erx.Signing, or by setup):
# a new RSA key and self-signed certificate with openssl, as a PKCS#12 file under a new random password. Writes, in
# the form ApplicationSigningCertificate reads them (AES as GalraNo.Core's NGEncrypt with its password key: the key
# the SHA-256 of the key text, CBC, PKCS#7, the IV before the cipher text, Base64):
#   <dir>/Cert.txt          the certificate file's Base64, encrypted (embedded as the Cert.txt resource);
#   <dir>/ErxSigning.config the setting ErxSigningCertificatePassword, its password encrypted (an appSettings file).
set -euo pipefail
out="$1"
keytext="GalraNo.Core.NGEncrypt.Password"   # GalraNo.Core.Cryptography.NGEncrypt.sNG_PASSWORD_KEY
work=$(mktemp -d)
trap 'rm -rf "$work"' EXIT
umask 077

key=$(printf %s "$keytext" | openssl dgst -sha256 -binary | od -An -tx1 | tr -d ' \n')
encrypt() {
    local iv
    iv=$(openssl rand -hex 16)
    { printf "$(printf %s "$iv" | sed 's/../\\x&/g')"; printf %s "$1" | openssl enc -aes-256-cbc -K "$key" -iv "$iv"; } | base64 -w0
}

password=$(openssl rand -hex 16)
openssl req -x509 -newkey rsa:2048 -nodes -keyout "$work/key.pem" -out "$work/cert.pem" -days 3650 \
    -subj "/CN=GalraNo e-prescribing signing ($(hostname))" 2>/dev/null
# Legacy PKCS#12 ciphers (3DES, SHA-1 MAC): the ones that Mono's certificate loader reads.
openssl pkcs12 -export -inkey "$work/key.pem" -in "$work/cert.pem" -out "$work/cert.pfx" -passout "pass:$password" \
    -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1

mkdir -p "$out"
encrypt "$(base64 -w0 "$work/cert.pfx")" > "$out/Cert.txt"
cat > "$out/ErxSigning.config" <<CONFIG
<?xml version="1.0" encoding="utf-8"?>
<appSettings>
  <add key="ErxSigningCertificatePassword" value="$(encrypt "$password")" />
</appSettings>
CONFIG
