#!/usr/bin/env bash
# Makes this installation's SAML client certificate, run by the build (GalraNo.Shared.AppAccess.csproj) when the
# output folder holds none yet: a new self-signed key and certificate as a PKCS#12 file without a password
# (the form Certificate.GetCert imports), zipped into s-sc.zip under a new random password, and
# ClientCertificateSecret.g.cs, which gives AppSettings and AccountSettings the four parts of that password in the
# form Certificate.GCComplete rebuilds it from (SSCCP, TransformationEngine.GetCCP, SSCCPManager).
# Usage: make-client-certificate.sh <output folder>   Needs openssl and zip.
set -euo pipefail
mkdir -p "$1"
out="$(cd "$1" && pwd)"
work="$(mktemp -d)"
trap 'rm -rf "$work"' EXIT

openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=GalraNo AppAccess client/O=$(hostname)" \
    -keyout "$work/key.pem" -out "$work/cert.pem" 2>/dev/null
# The older PKCS#12 encryption: Mono reads it, not OpenSSL 3's default.
openssl pkcs12 -export -in "$work/cert.pem" -inkey "$work/key.pem" -out "$work/s-sc.pfx" -passout pass: \
    -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1

password=""
while [ ${#password} -lt 27 ]; do
    password="$password$(openssl rand -base64 48 | tr -dc 'A-Za-z0-9')"
done
password="${password:0:27}"
rm -f "$out/s-sc.zip"
(cd "$work" && zip -q -P "$password" "$out/s-sc.zip" s-sc.pfx)

# GCComplete takes the password as Base64 (36 characters), joined from four 9-character pieces in the order D, B, C, A,
# each piece itself Base64 (12 characters); AppSettings holds A and B, AccountSettings C and D.
joined="$(printf '%s' "$password" | base64 -w0)"
part() { printf '%s' "${joined:$1:9}" | base64 -w0 | sed "s/./'&', /g; s/, \$//"; }
cat > "$out/ClientCertificateSecret.g.cs" <<CS
// Made by SamlConsumer/make-client-certificate.sh for this installation's client certificate (s-sc.zip).
namespace GalraNo.Shared.AppAccess
{
    internal static class ClientCertificateSecret
    {
        internal static readonly char[] A = { $(part 27) };
        internal static readonly char[] B = { $(part 9) };
        internal static readonly char[] C = { $(part 18) };
        internal static readonly char[] D = { $(part 0) };
    }
}
CS
