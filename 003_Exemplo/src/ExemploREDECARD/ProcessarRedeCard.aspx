<%@ Page Language="C#" ContentType="text/html; charset=utf-8" Inherits="Exemplo.ExemploREDECARD.ProcessarRedeCard" %>
<html>
<head><title>Retorno REDECARD</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Retorno REDECARD</h1>
        <p>Pedido <%= HttpUtility.HtmlEncode(Request["NUMPEDIDO"]) %>: <%= HttpUtility.HtmlEncode(Request["MSGRET"]) %> (CODRET <%= HttpUtility.HtmlEncode(Request["CODRET"]) %>)</p>
    </form>
</body>
</html>
