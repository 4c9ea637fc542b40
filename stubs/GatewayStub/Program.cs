// STAND-IN, not the real service: a small replacement for the PelnoRix gateway (comercio.comp), playing its
// test environment ("teste"), and for Redecard's confirmation page (/pos_virtual/confirma.asp), which can't be
// had here. It keeps its transactions in memory and decides from what it is given: in ambiente "teste" a card
// number that passes the Luhn check is approved and any other is declined; "producao" is always declined.
// Start: dotnet GatewayStub.dll --urls http://127.0.0.1:8090 --retorno:VISAVBV=URL --retorno:REDECARD=URL --retorno:AMEX=URL
using System.Collections.Concurrent;
using System.Globalization;
using System.Net;
using System.Text;

var app = WebApplication.CreateBuilder(args).Build();
var pagamentos = new ConcurrentDictionary<string, Dictionary<string, string>>();
var transacoes = new ConcurrentDictionary<string, Dictionary<string, string>>();
var sequencia = 100000;

app.Map("/comercio.comp", async (HttpContext contexto) =>
{
    var campos = await Campos(contexto.Request);
    string Campo(string nome) => campos.TryGetValue(nome, out var valor) ? valor : "";
    switch (Campo("operacao").ToLowerInvariant())
    {
        case "pagamento":
            var token = Guid.NewGuid().ToString("N");
            pagamentos[token] = campos;
            return Results.Content(PaginaDoCartao(token, Campo("modulo")), "text/html; charset=utf-8");
        case "retorno":
            if (!transacoes.TryGetValue("VISAVBV" + Campo("tid"), out var visa))
                return Results.Content(Tags(("lr", "3"), ("tid", Campo("tid"))), "text/html");
            visa["URLRetornoVisa"] = Campo("URLRetornoVisa");
            return Results.Content(Tags(("lr", visa["lr"]), ("tid", visa["tid"]), ("free", visa["free"]), ("ars", visa["ars"]), ("arp", visa["arp"]),
                ("orderid", visa["orderid"]), ("price", visa["price"]), ("pan", visa["pan"]), ("bank", visa["bank"])), "text/html");
        case "captura" when Campo("modulo") == "AMEX":
            if (!transacoes.TryGetValue("AMEX" + Campo("TransactionNo"), out var amex) || amex["MerchTxnRef"] != Campo("MerchTxnRef"))
                return Results.Content(Tags(("TxnResponseCode", "7"), ("Message", "Transacao desconhecida")), "text/html");
            bool capturavel = amex["TxnResponseCode"] == "0" && long.TryParse(Campo("CaptureAmount"), out var montante) && montante <= long.Parse(amex["Amount"]);
            if (capturavel) amex["CapturedAmount"] = Campo("CaptureAmount");
            return Results.Content(Tags(("TxnResponseCode", capturavel ? "0" : "2"), ("Message", capturavel ? "Approved" : "Valor acima do autorizado"),
                ("Amount", amex["Amount"]), ("MerchTxnRef", amex["MerchTxnRef"]), ("TransactionNo", amex["TransactionNo"]), ("ReceiptNo", amex["ReceiptNo"]),
                ("AuthorizeId", amex["AuthorizeId"]), ("BatchNo", amex["BatchNo"]), ("Card", amex["Card"]), ("Merchant", amex["Merchant"]),
                ("CapturedAmount", amex.GetValueOrDefault("CapturedAmount", "0")), ("RefundedAmount", "0")), "text/html");
        case "captura":
            transacoes.TryGetValue("VISAVBV" + Campo("tid"), out var capturada);
            bool capturou = capturada != null && capturada["lr"] == "0" && capturada["ars"] == "";
            if (capturou) capturada["ars"] = "capturado";
            string lr = capturou ? "0" : "3", cap = capturou ? capturada["price"] : "0";
            string link = (capturada?.GetValueOrDefault("URLRetornoVisa") ?? "") + "?lr=" + lr + "&tid=" + Uri.EscapeDataString(Campo("tid")) + "&cap=" + cap
                + "&ars=" + (capturou ? "capturado" : "") + "&free=" + Uri.EscapeDataString(Campo("free"));
            return Results.Content("<html><body>" + Tags(("lr", lr), ("tid", Campo("tid")), ("cap", cap), ("ars", capturou ? "capturado" : ""), ("free", Campo("free")))
                + "<p><a href=\"" + WebUtility.HtmlEncode(link) + "\">Voltar a loja</a></p></body></html>", "text/html; charset=utf-8");
    }
    return Results.BadRequest("operacao desconhecida");
});

app.MapPost("/comercio.comp/cartao", async (HttpContext contexto) =>
{
    var formulario = await contexto.Request.ReadFormAsync();
    if (!pagamentos.TryRemove(formulario["token"].ToString(), out var campos))
        return Results.BadRequest("pagamento desconhecido");
    string Campo(string nome) => campos.TryGetValue(nome, out var valor) ? valor : "";
    bool aprovado = Campo("ambiente") == "teste" && Luhn(formulario["numero"].ToString());
    string numero = Interlocked.Increment(ref sequencia).ToString();
    string modulo = Campo("modulo");
    var retorno = new Dictionary<string, string>();
    if (modulo == "VISAVBV")
    {
        transacoes["VISAVBV" + Campo("tid")] = new Dictionary<string, string> { ["lr"] = aprovado ? "0" : "25", ["tid"] = Campo("tid"), ["free"] = Campo("free"),
            ["ars"] = "", ["arp"] = aprovado ? numero : "", ["orderid"] = Campo("orderid"), ["price"] = Campo("price"), ["pan"] = Hash(formulario["numero"].ToString()), ["bank"] = "001" };
        retorno["tid"] = Campo("tid");
        retorno["orderid"] = Campo("orderid");
    }
    else if (modulo == "REDECARD")
    {
        retorno["CODRET"] = aprovado ? "0" : "58";
        retorno["MSGRET"] = aprovado ? "Transacao aprovada" : "Transacao negada";
        retorno["NUMPEDIDO"] = Campo("pedido");
        retorno["DATA"] = DateTime.Now.ToString("yyyyMMdd");
        retorno["NUMAUTOR"] = aprovado ? numero : "";
        retorno["NUMCV"] = aprovado ? numero : "";
        retorno["NUMSQN"] = aprovado ? numero : "";
        retorno["PAX1"] = Campo("PAX1");
        if (aprovado)
            transacoes["REDECARD" + numero] = new Dictionary<string, string>(retorno) { ["valor"] = Campo("valor"), ["confirmada"] = "" };
    }
    else
    {
        retorno["TxnResponseCode"] = aprovado ? "0" : "2";
        retorno["Message"] = aprovado ? "Approved" : "Declined";
        retorno["Amount"] = long.TryParse(Campo("valor"), out var valor) ? valor.ToString() : "0";
        retorno["MerchTxnRef"] = Campo("MerchTxnRef");
        retorno["TransactionNo"] = numero;
        retorno["ReceiptNo"] = aprovado ? "R" + numero : "";
        retorno["AuthorizeId"] = aprovado ? numero : "";
        retorno["BatchNo"] = DateTime.Now.ToString("yyyyMMdd");
        retorno["Card"] = "AE";
        retorno["Merchant"] = Campo("identificacao");
        retorno["OrderInfo"] = Campo("OrderInfo");
        retorno["Locale"] = Campo("Locale");
        transacoes["AMEX" + numero] = new Dictionary<string, string>(retorno);
    }
    var endereco = app.Configuration["retorno:" + modulo];
    if (string.IsNullOrEmpty(endereco))
        return Results.BadRequest("nenhum endereco de retorno para o modulo " + modulo);
    return Results.Redirect(endereco + "?" + string.Join("&", retorno.Select(c => c.Key + "=" + Uri.EscapeDataString(c.Value))));
});

app.MapGet("/pos_virtual/confirma.asp", (HttpRequest requisicao) =>
{
    string Campo(string nome) => requisicao.Query[nome].ToString();
    transacoes.TryGetValue("REDECARD" + Campo("NUMAUTOR"), out var transacao);
    bool confirmou = Campo("TRANSACAO") == "203" && transacao != null && transacao["confirmada"] == ""
        && transacao["NUMCV"] == Campo("NUMCV") && transacao["NUMSQN"] == Campo("NUMSQN") && transacao["DATA"] == Campo("DATA")
        && transacao["NUMPEDIDO"] == Campo("NUMPEDIDO")
        && decimal.TryParse(Campo("TOTAL"), NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, out var total)
        && total * 100 == long.Parse(transacao["valor"]);
    if (confirmou)
        transacao["confirmada"] = "sim";
    return Results.Text(confirmou ? "CODRET=0&MSGRET=Confirmacao efetuada" : "CODRET=56&MSGRET=Dados nao conferem", "text/html");
});

app.Run();

static async Task<Dictionary<string, string>> Campos(HttpRequest requisicao)
{
    var campos = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    foreach (var campo in requisicao.Query) campos[campo.Key] = campo.Value.ToString();
    if (requisicao.HasFormContentType)
        foreach (var campo in await requisicao.ReadFormAsync()) campos[campo.Key] = campo.Value.ToString();
    return campos;
}

static string Tags(params (string nome, string valor)[] tags) =>
    string.Concat(tags.Select(t => "<" + t.nome + ">" + WebUtility.HtmlEncode(t.valor) + "</" + t.nome + ">"));

static string PaginaDoCartao(string token, string modulo) =>
    "<html><head><title>PelnoRix - pagamento</title></head><body><h1>PelnoRix (teste) - " + WebUtility.HtmlEncode(modulo) + "</h1>"
    + "<form method=\"post\" action=\"/comercio.comp/cartao\"><input type=\"hidden\" name=\"token\" value=\"" + token + "\" />"
    + "<label>Numero do cartao <input type=\"text\" name=\"numero\" /></label> <input type=\"submit\" value=\"Pagar\" /></form></body></html>";

static bool Luhn(string numero)
{
    numero = numero.Replace(" ", "");
    if (numero.Length < 12 || !numero.All(char.IsDigit)) return false;
    int soma = 0;
    for (int i = 0; i < numero.Length; i++)
    {
        int digito = numero[numero.Length - 1 - i] - '0';
        if (i % 2 == 1) digito = digito * 2 > 9 ? digito * 2 - 9 : digito * 2;
        soma += digito;
    }
    return soma % 10 == 0;
}

static string Hash(string numero) => Convert.ToHexString(System.Security.Cryptography.SHA1.HashData(Encoding.ASCII.GetBytes(numero))).ToLowerInvariant();
