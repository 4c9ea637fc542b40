#!/bin/bash
# Walks a site of 002's controls (004_GatewayExemplo or 006_AppExemplo) as a person would, against the
# gateway stand-in: each card from Default.aspx and from FormularioCriadoEmExecucao.aspx, approved and declined.
source "$(dirname "$0")/comum.sh"
iniciar "$1"

# visa PAGINA INDICE: an approved Visa payment, through the capture page, to the approval shown by VisaRetorno.
visa() {
  local captura link
  captura=$(curl -s "$(pagar "$1" "$2" 4111111111111111)")
  confere "Visa from $1 answers the capture page" "$captura" "<lr>0</lr>" "<ars>capturado</ars>"
  link=$(grep -o 'href="[^"]*"' <<< "$captura" | head -1 | cut -d'"' -f2 | sed 's/&amp;/\&/g')
  vezes "Visa from $1 approved and captured, shown once" "$(curl -s "$link")" 1 "Seu processo de pagamento foi finalizado com sucesso!"
}

visa /Default.aspx 3
nao_confere "declined Visa is not captured" "$(curl -s "$(pagar /Default.aspx 3 4111111111111112)")" "capturado"
confere "Mastercard approved and confirmed: receipt link" "$(curl -s "$(pagar /Default.aspx 2 5555555555554444)")" "pos_virtual/cupom.asp?DATA=" ">Imprimir comprovante</a>"
confere "declined Diners shows its message" "$(curl -s "$(pagar /Default.aspx 1 30569309025905)")" "Transacao negada"
vezes "Amex approved and captured, each value once" "$(curl -s "$(pagar /Default.aspx 0 378282246310005)")" 1 \
  ">Número da fatura: R[0-9]+</span>" ">Montante: 150</span>" ">Campo livre: Pedido [0-9]+ - Amex</span>" "finalizada com Sucesso"
nao_confere "declined Amex shows no approval" "$(curl -s "$(pagar /Default.aspx 0 378282246310006)")" "finalizada com Sucesso"

confere "Mastercard created in code" "$(curl -s "$(pagar /FormularioCriadoEmExecucao.aspx 0 5555555555554444)")" "pos_virtual/cupom.asp?DATA=" ">Imprimir comprovante</a>"
vezes "runtime page writes its three gateway forms once" "$(curl -s "$SITE_URL/FormularioCriadoEmExecucao.aspx")" 3 'action="http://127.0.0.1:8090/'
vezes "Amex created in code" "$(curl -s "$(pagar /FormularioCriadoEmExecucao.aspx 1 378282246310005)")" 1 ">Montante: 10000</span>" ">Campo livre: </span>"
visa /FormularioCriadoEmExecucao.aspx 2

imagem=$(curl -s "$SITE_URL/Default.aspx" | grep -o 'src="/WebResource.axd[^"]*"' | head -1 | cut -d'"' -f2 | sed 's/&amp;/\&/g')
confere "card image served" "$(curl -s -o /dev/null -w '%{http_code} %{content_type}' "$SITE_URL$imagem")" "200 image/gif"

if [ "$1" = 004_GatewayExemplo ]; then
  postback=$(curl -s -b "$JAR" -c "$JAR" "$SITE_URL/Default.aspx" | python3 "$AQUI/formulario.py" 4 __EVENTTARGET=ControleRunatParaTeste)
  confere "LinkButton registers its alert" "$(curl -s -b "$JAR" -d "$(sed -n 2p <<< "$postback")" "$SITE_URL/$(sed -n 1p <<< "$postback")")" "alert('Script registrado');"
fi

parar
echo "$PASSOU passed, $FALHAS failed"
[ "$FALHAS" -eq 0 ]
