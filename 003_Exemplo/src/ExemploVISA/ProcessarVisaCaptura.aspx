<%@ Page Language="C#" ContentType="text/html; charset=utf-8" Inherits="Exemplo.ExemploVISA.RetornoCaptura" %>
<html>
<head><title>Captura VISA</title></head>
<body>
    <form id="form1" runat="server">
        <h1>Captura VISA</h1>
    </form>
</body>
</html>
