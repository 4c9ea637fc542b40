# Shared by the site walks: starts a site with ./run.sh, pays through the gateway stand-in, checks pages.
SITE_URL=http://127.0.0.1:8080
AQUI=$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)
JAR=$(mktemp)

iniciar() {
  "$AQUI/../run.sh" "$1" > "/tmp/$1.log" 2>&1 &
  SITE_PID=$!
  for _ in $(seq 1 120); do
    curl -s -o /dev/null "$SITE_URL/" && curl -s -o /dev/null http://127.0.0.1:8090/ && return 0
    sleep 1
  done
  echo "FAIL: $1 did not start"; cat "/tmp/$1.log"; exit 1
}

parar() {
  kill -TERM "$SITE_PID" 2>/dev/null || true
  wait "$SITE_PID" 2>/dev/null || true
  sleep 2
}

# pagar PAGINA INDICE NUMERO: posts form INDICE of PAGINA to the stand-in, pays with card NUMERO and prints
# the return address the stand-in sends the browser to.
pagar() {
  local formulario acao token
  formulario=$(curl -s -b "$JAR" -c "$JAR" "$SITE_URL$1" | python3 "$AQUI/formulario.py" "$2")
  acao=$(sed -n 1p <<< "$formulario")
  token=$(curl -s -d "$(sed -n 2p <<< "$formulario")" "$acao" | grep -o 'name="token" value="[0-9a-f]*"' | cut -d'"' -f4)
  curl -s -o /dev/null -w '%{redirect_url}' -d "token=$token&numero=$3" http://127.0.0.1:8090/comercio.comp/cartao
}

# confere DESCRICAO TEXTO ESPERADO...: every ESPERADO must stand in TEXTO.
confere() {
  local descricao=$1 texto=$2; shift 2
  for esperado in "$@"; do
    if ! grep -qF -- "$esperado" <<< "$texto"; then
      echo "FAIL: $descricao: '$esperado' not found in:"; echo "$texto" | head -40; FALHAS=$((FALHAS + 1)); return
    fi
  done
  echo "ok: $descricao"; PASSOU=$((PASSOU + 1))
}

# vezes DESCRICAO TEXTO N PADRAO...: every extended regular expression PADRAO stands exactly N times in TEXTO.
vezes() {
  local descricao=$1 texto=$2 n=$3 achados; shift 3
  for padrao in "$@"; do
    achados=$(grep -oE -- "$padrao" <<< "$texto" | wc -l)
    if [ "$achados" -ne "$n" ]; then
      echo "FAIL: $descricao: '$padrao' found $achados times, not $n, in:"; echo "$texto" | head -40; FALHAS=$((FALHAS + 1)); return
    fi
  done
  echo "ok: $descricao"; PASSOU=$((PASSOU + 1))
}

# nao_confere DESCRICAO TEXTO PROIBIDO: PROIBIDO must not stand in TEXTO.
nao_confere() {
  if grep -qF -- "$3" <<< "$2"; then echo "FAIL: $1: '$3' found"; FALHAS=$((FALHAS + 1)); else echo "ok: $1"; PASSOU=$((PASSOU + 1)); fi
}

PASSOU=0
FALHAS=0
