<%@ Page Language="C#" ContentType="text/html; charset=utf-8" Inherits="Gateway.Exemplo._Default" %>
<html>
<head><title>Gateway Exemplo</title></head>
<body>
    <h1>Amex</h1>
    <pelnorix:Amex ID="Amex" runat="server" Valor="150" NumeroDoPedido="201" CampoLivre="Pedido 201 - Amex" />
    <h1>Diners</h1>
    <pelnorix:RedeCard ID="Diners" runat="server" Bandeira="DINERS" Valor="0000000200" NumeroDoPedido="202" />
    <h1>Mastercard</h1>
    <pelnorix:RedeCard ID="Mastercard" runat="server" Bandeira="MASTERCARD" />
    <h1>Visa</h1>
    <pelnorix:Visa ID="Visa" runat="server" Valor="150" ValorFormatado="R$ 1,50" NumeroDoPedido="204" CampoLivre="Pedido 204 - Visa" />
    <form id="form1" runat="server">
        <asp:LinkButton ID="ControleRunatParaTeste" runat="server" Text="Controle runat para teste" OnClick="ControleRunatParaTeste_Click" />
        <p><a href="FormularioCriadoEmExecucao.aspx">Formulários criados em execução</a></p>
    </form>
</body>
</html>
