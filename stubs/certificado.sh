#!/bin/bash
# Stand-in for the customer's A1 certificate: self-signed test certificate for a made-up CNPJ,
# put with its key in Mono's CurrentUser "My" store (also reachable as "MY"). Idempotent.
set -e
CN="${SOLLAVIA_CERT_CN:-EMPRESA TESTE LTDA:11222333000181}"
DIR="${SOLLAVIA_CERT_DIR:-$HOME/.sollavia/cert}"
LOJA="$HOME/.config/.mono/certs"
mkdir -p "$DIR" && chmod 700 "$DIR" && cd "$DIR"
# Mono's btls drops (silently) a store key whose private fields are not full length: retry the key.
completa() {
  openssl rsa -in cli.key -noout -text 2>/dev/null | awk '/^[a-zA-Z]+[0-9]?:/{c=$1;next} /^ /{gsub(/[ :]/,"");h[c]=h[c]$0}
    END{for(c in h){sub(/^00/,"",h[c]); if(c!="modulus:" && length(h[c])!=(c=="privateExponent:"?512:256)) exit 1}}'
}
if [ ! -f cli.pfx ]; then
  openssl rand -hex 16 > senha && chmod 600 senha
  rm -f cli.key; until [ -f cli.key ] && completa; do openssl genrsa -out cli.key 2048 2>/dev/null; done
  openssl req -x509 -new -key cli.key -out cli.crt -days 3650 \
    -subj "/C=BR/O=ICP-Brasil/CN=$CN" \
    -addext "keyUsage=critical,digitalSignature,nonRepudiation,keyEncipherment" \
    -addext "extendedKeyUsage=clientAuth" 2>/dev/null
  openssl pkcs12 -export -inkey cli.key -in cli.crt -out cli.pfx -passout file:senha \
    -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
  openssl x509 -in cli.crt -outform DER -out cli.cer
  chmod 600 cli.key cli.pfx
fi
JA=0; for f in "$LOJA"/My/*.cer; do cmp -s "$f" cli.cer && JA=1; done
if [ $JA = 0 ]; then
  certmgr -importKey -c -p "$(cat senha)" My cli.pfx >/dev/null
  certmgr -add -c My cli.cer >/dev/null
fi
[ -e "$LOJA/MY" ] || ln -s My "$LOJA/MY"
echo "certificado: $DIR/cli.pfx subject (config_nfe.xml): CN=$CN, O=ICP-Brasil, C=BR"
