<%@ Page Language="C#" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="AppExemplo.AmexRetorno" %>
<html>
<head><title>Retorno Amex</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Retorno Amex</h1>
        <p><asp:Label ID="lblNumeroDaFatura" runat="server" Text="Número da fatura: " /></p>
        <p><asp:Label ID="lblMontante" runat="server" Text="Montante: " /></p>
        <p><asp:Label ID="lblCampoLivre" runat="server" Text="Campo livre: " /></p>
        <p><asp:Label ID="lblMensagem" runat="server" Text="Mensagem: " /></p>
    </form>
</body>
</html>
