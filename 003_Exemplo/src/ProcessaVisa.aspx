<%@ Page Language="C#" ContentType="text/html; charset=utf-8" Inherits="Exemplo.ProcessaVisa" %>
<html>
<head><title>Retorno VISA</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Retorno VISA</h1>
    </form>
</body>
</html>
