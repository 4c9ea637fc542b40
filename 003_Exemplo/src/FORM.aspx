<%@ Page Language="C#" ContentType="text/html; charset=utf-8" Inherits="Exemplo.ExemploForm" %>
<html>
<head><title>Exemplo VISA</title></head>
<body>
    <h1>Pagamento VISA</h1>
    <%= APIPelnorixGateway.VISA.HTMLHelperVISA.RenderizarForm(Exemplo.Global.configuracaoVisaVBV, 1, DateTime.Now.ToString("HHmmss"), 1.50m, "Pedido de exemplo", "imagens/cartao.gif") %>
    <p><a href="ExemploREDECARD/FORM.aspx">Mastercard e Diners</a></p>
</body>
</html>
