<%@ Page Language="C#" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="AppExemplo._Default" %>
<html>
<head><title>App Exemplo</title></head>
<body>
    <h1>Amex</h1>
    <pelnorix:Amex ID="Amex" runat="server" Valor="150" NumeroDoPedido="601" CampoLivre="Pedido 601 - Amex" />
    <h1>Diners</h1>
    <pelnorix:RedeCard ID="Diners" runat="server" Bandeira="DINERS" Valor="0000000200" NumeroDoPedido="602" />
    <h1>Mastercard</h1>
    <pelnorix:RedeCard ID="Mastercard" runat="server" Bandeira="MASTERCARD" Valor="0000000100" NumeroDoPedido="603" />
    <h1>Visa</h1>
    <pelnorix:Visa ID="Visa" runat="server" Valor="150" ValorFormatado="R$ 1,50" NumeroDoPedido="604" CampoLivre="Pedido 604 - Visa" />
    <form id="form1" runat="server">
        <p><a href="FormularioCriadoEmExecucao.aspx">Formulários criados em execução</a></p>
    </form>
</body>
</html>
