#!/bin/bash
# Starts one example site on http://127.0.0.1:8080 (fastcgi-mono-server4 behind nginx), with the gateway
# stand-in of stubs/ on 127.0.0.1:8090 sending each module's return to that site. Ctrl-C stops all of it.
#   ./run.sh 003_Exemplo | 004_GatewayExemplo | 006_AppExemplo
set -euo pipefail
cd "$(dirname "$0")"
SITE=${1:-}
case "$SITE" in
  003_Exemplo) VISA=/ProcessaVisa.aspx; REDECARD=/ExemploREDECARD/ProcessarRedeCard.aspx; AMEX=/RetornoCaptura.axd ;;
  004_GatewayExemplo|006_AppExemplo) VISA=/VisaRetorno.aspx; REDECARD=/RedecardRetorno.aspx; AMEX=/AmexRetorno.aspx ;;
  *) echo "usage: $0 003_Exemplo|004_GatewayExemplo|006_AppExemplo" >&2; exit 2 ;;
esac
ROOT=$PWD/$SITE/src
dotnet build PelnoRix.slnx -nologo -v q

TMP=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; wait 2>/dev/null; rm -rf "$TMP"' EXIT
trap 'exit 130' INT TERM
mkdir -p "$TMP/temp"
cat > "$TMP/nginx.conf" <<CONF
daemon off;
pid $TMP/nginx.pid;
error_log $TMP/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $TMP/temp/body;
  fastcgi_temp_path $TMP/temp/fastcgi;
  proxy_temp_path $TMP/temp/proxy;
  uwsgi_temp_path $TMP/temp/uwsgi;
  scgi_temp_path $TMP/temp/scgi;
  server {
    listen 127.0.0.1:8080;
    root $ROOT;
    index Default.aspx FORM.aspx;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_index Default.aspx;
      fastcgi_pass 127.0.0.1:9001;
    }
  }
}
CONF

dotnet stubs/GatewayStub/bin/Debug/net10.0/GatewayStub.dll --urls http://127.0.0.1:8090 \
  --retorno:VISAVBV=http://127.0.0.1:8080$VISA --retorno:REDECARD=http://127.0.0.1:8080$REDECARD \
  --retorno:AMEX=http://127.0.0.1:8080$AMEX > "$TMP/stub.log" 2>&1 &
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$ROOT" /socket=tcp:127.0.0.1:9001 > "$TMP/mono.log" 2>&1 &
nginx -c "$TMP/nginx.conf" &
echo "$SITE: open http://127.0.0.1:8080/ (gateway stand-in on http://127.0.0.1:8090). Ctrl-C stops."
wait
