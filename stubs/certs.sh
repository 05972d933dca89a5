#!/usr/bin/env bash
# Makes the stand-ins' TLS certificates once (called by stubs/start-stubs.sh): a local CA and one
# server certificate for 127.0.0.1, localhost and every outside https host the code calls, and
# makes Mono (and OpenSSL) trust the CA. Generated files stay in stubs/.certs/ (gitignored).
#   PFX for the stand-ins that end TLS: stubs/.certs/server.pfx   password: ralmevan
#   (used by stubs/OutsideServices on 127.0.0.1:8888 and the QuadaRix stand-in on 127.0.0.1:8443)
set -euo pipefail
cd "$(dirname "$0")"
dir=.certs
trusted=/usr/local/share/ca-certificates/ralmevan-stubs-ca-$(basename "$(cd .. && pwd)").crt

hosts="localhost login.microsoftonline.com management.azure.com graph.windows.net graph.microsoft.com
  rdbroker.wvd.microsoft.com marketplaceapi.microsoft.com api.twilio.com
  vdctools-dev.example vdctools-val.example vdctools.example provisioning-beta.example provisioning.example
  deploy-dev.example deploy-val.example deploy.example billing-api.example us-uat.tdmarketplace.net www.tdstreamone.com
  gateway.staging.cloudinsights.netapp.com gateway.c01.cloudinsights.netapp.com
  *.cloudinsights.netapp.com *.c01.cloudinsights.netapp.com *.staging.cloudinsights.netapp.com"
set -f
san="IP:127.0.0.1,DNS:127.0.0.1"
for h in $hosts; do san="$san,DNS:$h"; done

if [ -f $dir/server.pfx ] && [ "$(cat $dir/san 2>/dev/null)" = "$san" ] && cmp -s $dir/ca.crt "$trusted"; then
  exit 0
fi
mkdir -p $dir
if [ ! -f $dir/ca.key ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=RalmeVan stand-ins CA $(basename "$(cd .. && pwd)")" \
    -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
    -keyout $dir/ca.key -out $dir/ca.crt 2>/dev/null
fi
openssl req -newkey rsa:2048 -nodes -subj "/CN=127.0.0.1" -keyout $dir/server.key -out $dir/server.csr 2>/dev/null
printf 'subjectAltName=%s\nextendedKeyUsage=serverAuth\nbasicConstraints=CA:FALSE\n' "$san" > $dir/server.ext
openssl x509 -req -in $dir/server.csr -CA $dir/ca.crt -CAkey $dir/ca.key -CAcreateserial -days 3650 -sha256 \
  -extfile $dir/server.ext -out $dir/server.crt 2>/dev/null
# Mono 6.8 reads only the older PKCS#12 ciphers (3DES, SHA-1 MAC).
openssl pkcs12 -export -in $dir/server.crt -inkey $dir/server.key -certfile $dir/ca.crt -passout pass:ralmevan \
  -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -out $dir/server.pfx
echo "$san" > $dir/san

# Trust: the system store (update-ca-certificates) and Mono's store (cert-sync, which BTLS reads).
cp $dir/ca.crt "$trusted"
update-ca-certificates >/dev/null 2>&1 || true
cert-sync --quiet /etc/ssl/certs/ca-certificates.crt >/dev/null
