#!/bin/bash
# Walks 003_Exemplo as a person would, against the gateway stand-in.
source "$(dirname "$0")/comum.sh"
iniciar 003_Exemplo

retorno=$(pagar /FORM.aspx 0 4111111111111111)
confere "VISA return address" "$retorno" "$SITE_URL/ProcessaVisa.aspx?tid="
captura=$(curl -s "$retorno")
confere "VISA reenvio answers the capture page" "$captura" "<lr>0</lr>" "<ars>capturado</ars>"
link=$(grep -o 'href="[^"]*"' <<< "$captura" | head -1 | cut -d'"' -f2 | sed 's/&amp;/\&/g')
confere "VISA capture result" "$(curl -s "$link")" "lr0" "freePedido de exemplo"

negado=$(curl -s "$(pagar /FORM.aspx 0 4111111111111112)")
confere "declined VISA stops at ProcessaVisa" "$negado" "Retorno VISA"
nao_confere "declined VISA is not captured" "$negado" "capturado"

confere "Mastercard return" "$(curl -s "$(pagar /ExemploREDECARD/FORM.aspx 0 5555555555554444)")" "Transacao aprovada (CODRET 0)"
confere "declined Diners return" "$(curl -s "$(pagar /ExemploREDECARD/FORM.aspx 1 30569309025905)")" "Transacao negada (CODRET 58)"

confere "AMEX capture return handler" "$(curl -s "$SITE_URL/RetornoCaptura.axd?Amount=150&TxnResponseCode=0&CapturedAmount=150")" \
  "<Amount>150</Amount>" "<TxnResponseCode>0</TxnResponseCode>" "<CapturedAmount>150</CapturedAmount>"

parar
echo "$PASSOU passed, $FALHAS failed"
[ "$FALHAS" -eq 0 ]
