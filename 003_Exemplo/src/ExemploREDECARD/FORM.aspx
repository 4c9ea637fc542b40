<%@ Page Language="C#" ContentType="text/html; charset=utf-8" Inherits="Exemplo.ExemploREDECARD.ExemploForm" %>
<%@ Import Namespace="APIPelnorixGateway.REDECARD" %>
<html>
<head><title>Exemplo REDECARD</title></head>
<body>
    <h1>Mastercard</h1>
    <%= HTMLHelperREDECARD.RenderizarFormMastercard(Exemplo.Global.configuracaoREDECARD, 1, TipoJuros.JurosDoLojista, DateTime.Now.ToString("HHmmss") + "1", 1.50m, "../imagens/cartao.gif") %>
    <h1>Diners</h1>
    <%= HTMLHelperREDECARD.RenderizarFormDiners(Exemplo.Global.configuracaoREDECARD, 1, TipoJuros.JurosDoLojista, DateTime.Now.ToString("HHmmss") + "2", 2.00m, "../imagens/cartao.gif") %>
</body>
</html>
