<%@ Page Language="C#" AutoEventWireup="false" ContentType="text/html; charset=utf-8" Inherits="AppExemplo.FormularioCriadoEmExecucao" %>
<html>
<head><title>Formulários criados em execução</title></head>
<body>
    <form id="form1" runat="server">
        <p><a href="Default.aspx">Voltar</a></p>
    </form>
</body>
</html>
