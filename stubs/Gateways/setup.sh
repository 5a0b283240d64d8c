#!/usr/bin/env bash
# Setup for the gateways stand-in (run as root, before starting Gateways.dll): makes a local
# certificate authority and a server certificate for the gateways' host names, makes the system and
# Mono trust the CA, and maps the host names to 127.0.0.1 in /etc/hosts. It also makes the EC
# authority with which the e-invoicing stand-in signs the credentials it issues. Safe to run again.
set -euo pipefail
# The host names the stand-in serves, in this one place.
HOSTS="gw-fatoora.zatca.gov.sa api.gateway.example sms.gateway.example"
PKI=/var/lib/gateways-standin

command -v openssl >/dev/null && command -v update-ca-certificates >/dev/null || {
  apt-get update -qq; DEBIAN_FRONTEND=noninteractive apt-get install -y -qq openssl ca-certificates >/dev/null; }
mkdir -p "$PKI"
cd "$PKI"
if [ ! -f ca.crt ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -sha256 -days 3650 -keyout ca.key -out ca.crt \
    -subj "/CN=Gateways stand-in CA" -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" 2>/dev/null
fi
if [ ! -f einvoicing-ca.crt ]; then
  openssl req -x509 -newkey ec -pkeyopt ec_paramgen_curve:prime256v1 -nodes -sha256 -days 3650 -keyout einvoicing-ca.key \
    -out einvoicing-ca.crt -subj "/CN=E-invoicing stand-in issuing CA" 2>/dev/null
fi
if [ ! -f server.crt ] || [ "$(cat hosts 2>/dev/null)" != "$HOSTS" ]; then
  san=$(printf 'DNS:%s,' $HOSTS)
  openssl req -new -newkey rsa:2048 -nodes -keyout server.key -out server.csr -subj "/CN=${HOSTS%% *}" 2>/dev/null
  printf 'subjectAltName=%s\nextendedKeyUsage=serverAuth\n' "${san%,}" > server.ext
  openssl x509 -req -in server.csr -CA ca.crt -CAkey ca.key -CAcreateserial -sha256 -days 3650 -extfile server.ext -out server.crt 2>/dev/null
  echo "$HOSTS" > hosts
fi

if ! cmp -s ca.crt /usr/local/share/ca-certificates/gateways-standin.crt; then
  cp ca.crt /usr/local/share/ca-certificates/gateways-standin.crt
  update-ca-certificates >/dev/null
fi
command -v cert-sync >/dev/null && cert-sync --quiet /etc/ssl/certs/ca-certificates.crt >/dev/null

# /etc/hosts may be a mount point: rewrite it in place rather than replacing the file.
line="127.0.0.1 $HOSTS # gateways stand-in"
if ! grep -qxF "$line" /etc/hosts; then
  grep -v '# gateways stand-in$' /etc/hosts > /tmp/hosts.gateways || true
  echo "$line" >> /tmp/hosts.gateways
  cat /tmp/hosts.gateways > /etc/hosts
fi
