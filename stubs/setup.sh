#!/usr/bin/env bash
# Sets up the stand-ins for the tests and the program (see README): points every host name the
# code calls at 127.0.0.1 in /etc/hosts (as root, once), maps the forms' Windows Chinese fonts to
# one that is here (stubs/fonts) and starts the WHOIS and web stand-in (stubs/Server) unless it
# already answers. Run from the repository root after the build.
set -e
root=$(pwd)
hosts=$(grep -o '"whois\.centralnic\.net|[^"]*"' CyvoTo/WhoisTable.vb | tr -d '"' | tr '|' '\n' | sed 's/^[^,]*,//' | sort -u)
hosts="$hosts www.baidu.com baike.baidu.com dict.baidu.com www.so.com www.namejet.com www.cnnic.cn httpapi.com chaojizhan.com api.zgsj.com www.portal.example domainapi.example"
for h in $hosts; do
  grep -qE "^127\.0\.0\.1[[:space:]]+$h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
cmp -s stubs/fonts/30-windows-chinese-fonts.conf /etc/fonts/conf.d/30-windows-chinese-fonts.conf || cp stubs/fonts/30-windows-chinese-fonts.conf /etc/fonts/conf.d/ 2>/dev/null || true
mkdir -p run
# The HTTPS sites' certificate, from a certificate authority of the stand-in's own that Mono's
# store of this user trusts.
if [ ! -f run/standin.pfx ]; then
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=stand-in CA $(date +%s%N)" -keyout run/ca.key -out run/ca.crt 2>/dev/null
  openssl req -newkey rsa:2048 -nodes -subj "/CN=httpapi.com" -keyout run/standin.key -out run/standin.csr 2>/dev/null
  printf 'subjectAltName=DNS:httpapi.com\nextendedKeyUsage=serverAuth\n' > run/standin.ext
  openssl x509 -req -in run/standin.csr -CA run/ca.crt -CAkey run/ca.key -CAcreateserial -days 3650 -extfile run/standin.ext -out run/standin.crt 2>/dev/null
  openssl pkcs12 -export -inkey run/standin.key -in run/standin.crt -passout pass: -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -out run/standin.pfx
  pkill -f StandIn.exe && sleep 1 || true
fi
cert-sync --quiet --user run/ca.crt >/dev/null
if ! (exec 3<>/dev/tcp/127.0.0.1/43) 2>/dev/null; then
  nohup mono stubs/Server/bin/Debug/net48/StandIn.exe "$root/run" > run/standin.log 2>&1 &
  for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/80) 2>/dev/null && break; sleep 0.2; done
fi
