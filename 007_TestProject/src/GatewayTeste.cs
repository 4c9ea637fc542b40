/*
 * Tests the APIPelnorixGateway helpers. It covers form rendering for Visa, Redecard and Amex
 * through HTMLHelper, whose Form and InputHidden write single-quoted attributes with id equal to
 * name. It also covers the request managers that contact the test server or read a fake request
 * context. Each test compares substrings of the produced HTML, of the request line ServidorTeste
 * recorded, or of what a handler wrote to its output.
 */
using System.IO;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGateway;
using APIPelnorixGateway.AMEX;
using APIPelnorixGateway.AMEX.Handler;
using APIPelnorixGateway.REDECARD;
using APIPelnorixGateway.REDECARD.Respostas;
using APIPelnorixGateway.VISA;
using APIPelnorixGateway.VISA.Respostas;

namespace TestProject
{
    [TestClass]
    public class GatewayTeste
    {
        /// <summary>
        /// Shared Visa settings: the return URL shows up URL-encoded in the Retorno request, and
        /// identification ID1 shows up in the capture query.
        /// </summary>
        private static readonly ConfiguracaoVISA configuracaoVisa = new ConfiguracaoVISA("1023421159", FormaPagamento.CreditoaVista, AMBIENTE.TESTE, "ID1", "http://loja/retorno.aspx");

        [TestMethod]
        public void TesteFormularioVISA()
        {
            // Amount 1.50m is expected as price 150, the value in cents, and the form method as
            // uppercase POST.
            string html = HTMLHelperVISA.RenderizarForm(configuracaoVisa, 1, "9", 1.50m, "livre", "visa.gif");

            StringAssert.StartsWith(html, "<form action='" + ServidorTeste.Url + "' method='POST'");
            StringAssert.Contains(html, "name='tid' id='tid' value='42115");
            StringAssert.Contains(html, "name='price' id='price' value='150'");
            StringAssert.Contains(html, "name='free' id='free' value='livre'");
            StringAssert.Contains(html, "<input type='image' src='visa.gif'");
        }

        [TestMethod]
        public void TesteFormulariosREDECARD()
        {
            ConfiguracaoREDECARD configuracao = new ConfiguracaoREDECARD(AMBIENTE.TESTE, "ID1", "F1");

            string mastercard = HTMLHelperREDECARD.RenderizarFormMastercard(configuracao, 3, TipoJuros.JurosDoEmissor, "77", 1.20m);
            // Amounts become ten-digit cents (1.20m gives 0000000120), installments two digits (3
            // gives 03), and JurosDoEmissor gives juros 1.
            StringAssert.Contains(mastercard, "name='valor' id='valor' value='0000000120'");
            StringAssert.Contains(mastercard, "name='parcelas' id='parcelas' value='03'");
            StringAssert.Contains(mastercard, "name='juros' id='juros' value='1'");
            // In this API PAX1 carries just the card brand, unlike the UI control's value, origin
            // and installments.
            StringAssert.Contains(mastercard, "name='PAX1' id='PAX1' value='MASTERCARD'");

            string diners = HTMLHelperREDECARD.RenderizarFormDiners(configuracao, 1, TipoJuros.JurosDoLojista, "78", 2m, "diners.gif");
            StringAssert.Contains(diners, "name='bandeira' id='bandeira' value='DINERS'");
            StringAssert.Contains(diners, "name='PAX1' id='PAX1' value='DINERS'");
            StringAssert.Contains(diners, "<input type='image' src='diners.gif'");
        }

        [TestMethod]
        public void TesteFormularioAMEX()
        {
            ConfiguracaoAMEX configuracao = new ConfiguracaoAMEX(AMBIENTE.PRODUCAO, "ID1", TipoParcelamento.JUROSDOEMISSOR);
            string html = HTMLHelperAMEX.RenderizarForm(configuracao, 3, "55", 10.5m, "amex.gif", "livre");

            StringAssert.StartsWith(html, "<form action='" + ServidorTeste.Url + "'");
            // PRODUCAO is expected as lowercase producao in the form, 10.5m as 1050 cents, and
            // JUROSDOEMISSOR with 3 installments as PaymentPlan PlanAmex.
            StringAssert.Contains(html, "name='ambiente' id='ambiente' value='producao'");
            StringAssert.Contains(html, "name='valor' id='valor' value='1050'");
            StringAssert.Contains(html, "name='OrderInfo' id='OrderInfo' value='livre'");
            StringAssert.Contains(html, "name='parcelas' id='parcelas' value='3'");
            StringAssert.Contains(html, "name='PaymentPlan' id='PaymentPlan' value='PlanAmex'");
        }

        [TestMethod]
        public void TesteReenvioECapturaVISA()
        {
            // The manager starts from a response holding only the transaction number T1; the rest
            // comes from the Retorno request.
            GerenciadorRequisicaoVISA gerenciador = new GerenciadorRequisicaoVISA(configuracaoVisa, new RespostaVISA { NumeroTransacao = "T1" });
            ServidorTeste.Instancia.Resposta = "<lr>0</lr><tid>T1</tid><free>livre</free><ars></ars><arp>123</arp><orderid>9</orderid><price>150</price>";

            RespostaSegundaRequisicaoVISA reenvio = gerenciador.RealizarRequisicaoReenvio();
            StringAssert.Contains(ServidorTeste.Instancia.Ultima, "operacao=Retorno&tid=T1&URLRetornoVisa=http%3a%2f%2floja%2fretorno.aspx");
            Assert.AreEqual("0", reenvio.CodigoRetornoTransacao);
            Assert.AreEqual("livre", reenvio.CampoLivre);
            Assert.AreEqual("150", reenvio.TotalTransacao);

            ServidorTeste.Instancia.Resposta = "<lr>0</lr><ars>capturado</ars>";
            // Capture returns the reply body unchanged; its query reuses tid and free from the
            // reenvio result passed in.
            Assert.AreEqual("<lr>0</lr><ars>capturado</ars>", gerenciador.RealizarRequisicaoCaptura(reenvio));
            StringAssert.StartsWith(ServidorTeste.Instancia.Ultima, "GET /comercio.comp?tid=T1&ambiente=teste&modulo=VISAVBV&Operacao=Captura&free=livre&identificacao=ID1 ");
        }

        [TestMethod]
        public void TesteRetornoVISA()
        {
            StringWriter saida = new StringWriter();
            // free=a%26b arrives decoded as a&b.
            var contexto = ServidorTeste.Contexto("lr=0&tid=T1&free=a%26b&ars=capturado&arp=1&orderid=9&price=150&pan=P&bank=B&cap=150", saida);

            RespostaRequisicaoCapturaVISA captura = GerenciadorRequisicaoVISA.ObterResultadoCaptura(contexto);
            Assert.AreEqual("T1", captura.Numerotransacao);
            Assert.AreEqual("capturado", captura.Ars);

            GerenciadorRequisicaoVISA.RenderizarDadosDoReenvio(contexto);
            // Rendering writes the fields as tags with HTML-encoded values, so a&b comes out as
            // a&amp;b, and cap is left out.
            Assert.AreEqual("<lr>0</lr><tid>T1</tid><free>a&amp;b</free><ars>capturado</ars><arp>1</arp><orderid>9</orderid><price>150</price><pan>P</pan><bank>B</bank>", saida.ToString());
        }

        [TestMethod]
        public void TesteRetornoEConfirmacaoREDECARD()
        {
            GerenciadorRequisicaoREDECARD gerenciador = new GerenciadorRequisicaoREDECARD(new ConfiguracaoREDECARD(AMBIENTE.TESTE, "ID1", "F1"));
            RespostaREDECARD resposta = gerenciador.ObterResposta(ServidorTeste.Contexto("CODRET=0&MSGRET=ok&NUMPEDIDO=77&DATA=20261215&NUMAUTOR=123456&NUMCV=654321&NUMSQN=111", new StringWriter()));
            Assert.AreEqual("0", resposta.StatusTransacao);
            // With CODRET 0 the message is empty even though MSGRET says ok; a denied return keeps
            // MSGRET, as the last assertions show.
            Assert.AreEqual("", resposta.MensagemRetorno);

            ServidorTeste.Instancia.Resposta = "CODRET=0&MSGRET=Confirmada";
            // Capture returns the raw reply. AVISTA gives TRANSORIG=04 and one installment gives
            // PARCELAS=01. 1.20m is written as the zero-padded TOTAL=0000000000001.20 with two
            // decimals.
            Assert.AreEqual("CODRET=0&MSGRET=Confirmada", gerenciador.RealizarRequisicaoCaptura(resposta, TransacaoOrigem.AVISTA, 1.20m, 1));
            StringAssert.StartsWith(ServidorTeste.Instancia.Ultima, "GET http://ecommerce.redecard.com.br/pos_virtual/confirma.asp?DATA=20261215&TRANSACAO=203&TRANSORIG=04&PARCELAS=01&FILIACAO=F1&TOTAL=0000000000001.20&NUMPEDIDO=77&NUMAUTOR=123456&NUMCV=654321&NUMSQN=111 ");

            RespostaREDECARD negada = gerenciador.ObterResposta(ServidorTeste.Contexto("CODRET=58&MSGRET=Negada", new StringWriter()));
            Assert.AreEqual("58", negada.StatusTransacao);
            Assert.AreEqual("Negada", negada.MensagemRetorno);
        }

        [TestMethod]
        public void TesteRetornosAMEX()
        {
            StringWriter envio = new StringWriter();
            GerenciadorRequisicaoAMEX.RenderizarRespostaEnvio(ServidorTeste.Contexto("TxnResponseCode=0&OrderInfo=livre&Amount=1050", envio));
            // The envio rendering starts with the response code and then OrderInfo.
            StringAssert.StartsWith(envio.ToString(), "<TxnResponseCode>0</TxnResponseCode><OrderInfo>livre</OrderInfo>");

            StringWriter captura = new StringWriter();
            new RetornoCapturaHandler().ProcessRequest(ServidorTeste.Contexto("Amount=1050&TxnResponseCode=0&CapturedAmount=1050", captura));
            // The capture handler writes MerchTxnRef and Message as empty tags when the query
            // lacks them.
            StringAssert.StartsWith(captura.ToString(), "<Amount>1050</Amount><MerchTxnRef></MerchTxnRef>");
            StringAssert.Contains(captura.ToString(), "<TxnResponseCode>0</TxnResponseCode><Message></Message><CapturedAmount>1050</CapturedAmount>");
        }
    }
}
