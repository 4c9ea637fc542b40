<%@ Page Language="C#" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="AppExemplo.RedecardRetorno" %>
<html>
<head><title>Retorno Redecard</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Retorno Redecard</h1>
        <asp:HyperLink ID="hypComprovante" runat="server" Text="Imprimir comprovante" />
    </form>
</body>
</html>
