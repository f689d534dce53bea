#!/bin/bash
# Starts the stand-in for the B2B site (stubs/site) as a proxy on 127.0.0.1:PORT. On first use it
# makes a CA and a certificate for the site's host names with openssl and trusts the CA for Mono
# under $SITE_STATE/home (cert-sync --user): run the program with that HOME and
# http_proxy=http://127.0.0.1:PORT. VerifyAfter: list pages served without the verification
# cookie before the verification page is sent (default: never).
# Usage: stubs/site.sh PORT [VerifyAfter]
set -e
here=$(cd "$(dirname "$0")" && pwd)
state=${SITE_STATE:-$here/site/obj/state}
mkdir -p "$state/home"
cd "$state"
if [ ! -f site.pfx ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=Site stand-in CA" -keyout ca.key -out ca.pem 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=s.hc360.com" -keyout site.key -out site.csr 2>/dev/null
  printf 'subjectAltName=DNS:s.hc360.com,DNS:www.hc360.com,DNS:*.b2b.hc360.com\nextendedKeyUsage=serverAuth\n' > site.ext
  openssl x509 -req -in site.csr -CA ca.pem -CAkey ca.key -CAcreateserial -days 3650 -extfile site.ext -out site.pem 2>/dev/null
  openssl pkcs12 -export -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1 -in site.pem -inkey site.key -out site.pfx
  HOME="$state/home" cert-sync --user ca.pem >/dev/null
fi
[ -f bin/Site.exe ] || dotnet build -v q -nologo "$here/site/Site.vbproj" -o "$state/bin" >/dev/null
exec mono bin/Site.exe "${1:-8360}" "$here/site/companies.txt" site.pfx ${2:-}
