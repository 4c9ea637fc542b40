<%@ Page Language="C#" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="AppExemplo.VisaRetorno" %>
<html>
<head><title>Retorno Visa</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Retorno Visa</h1>
    </form>
</body>
</html>
