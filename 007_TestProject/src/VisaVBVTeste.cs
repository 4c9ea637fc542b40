/*
 * Checks the VISAVBV client against ServidorTeste, whose URL the shared configuracao uses as the
 * gateway address. One test checks the payment form HTML. One runs a resend and then a capture,
 * checking both the request body that was sent and the parsed reply. One checks the handlers that
 * turn a return query string into tags. The round-trip test sets Resposta before each call and
 * reads Ultima after it.
 */
using System.IO;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using VISAVBV;

namespace TestProject
{
    [TestClass]
    public class VisaVBVTeste
    {
        private static readonly ConfiguracaoVisaVBV configuracao = new ConfiguracaoVisaVBV("1023421159", "1", "001", "teste", "VISAVBV", "ID1", ServidorTeste.Url, "http://loja/retorno.aspx");

        [TestMethod]
        public void TesteFormulario()
        {
            // The 1.50 price must show up as 150, that is, in cents.
            string html = VisaHelper.RenderizarForm(configuracao, "9", 1.50m, "livre", "visa.gif");

            StringAssert.StartsWith(html, "<form action='" + ServidorTeste.Url + "' method='POST' name='frmVisa'");
            // Only the start of tid is checked.
            StringAssert.Contains(html, "name='tid' id='tid' value='42115");
            StringAssert.Contains(html, "name='price' id='price' value='150'");
            StringAssert.Contains(html, "name='free' id='free' value='livre'");
            StringAssert.Contains(html, "<input type='image' src='visa.gif'");
        }

        [TestMethod]
        public void TesteReenvioECaptura()
        {
            GerenciadorRequisicaoVisa gerenciador = new GerenciadorRequisicaoVisa(configuracao, new RespostaVisa { NumeroTransacao = "T1" });
            ServidorTeste.Instancia.Resposta = "<lr>0</lr><tid>T1</tid><free>livre</free><ars></ars><arp>123</arp><price>150</price>";

            RespostaRequisicaoReenvio reenvio = gerenciador.RealizarRequisicaoReenvio();
            // The return URL must be URL-encoded with lowercase hex escapes (%3a, %2f).
            StringAssert.Contains(ServidorTeste.Instancia.Ultima, "operacao=Retorno&tid=T1&URLRetornoVisa=http%3a%2f%2floja%2fretorno.aspx");
            Assert.AreEqual("0", reenvio.Codigoretornotransacao);
            Assert.AreEqual("123", reenvio.CodigoAutorizacao);

            ServidorTeste.Instancia.Resposta = "<lr>0</lr><tid>T1</tid><cap>150</cap><ars>capturado</ars><free>livre</free>";
            // The capture request must end with the free value that the resend reply carried.
            RespostaRequisicaoCaptura captura = gerenciador.RealizarRequisicaoCaptura(reenvio);
            StringAssert.EndsWith(ServidorTeste.Instancia.Ultima, "operacao=Captura&tid=T1&free=livre");
            // Valorcapturado is taken from the <cap> tag of the reply.
            Assert.AreEqual("150", captura.Valorcapturado);
            Assert.AreEqual("capturado", captura.Ars);
        }

        [TestMethod]
        public void TesteRetornos()
        {
            StringWriter reenvio = new StringWriter();
            // The query parser decodes a%26b to "a&b", which must come back HTML-encoded as
            // a&amp;b.
            GerenciadorRequisicaoVisa.RenderizarDadosDoReenvio(ServidorTeste.Contexto("lr=0&tid=T1&free=a%26b", reenvio));
            StringAssert.StartsWith(reenvio.ToString(), "<lr>0</lr><tid>T1</tid><free>a&amp;b</free><ars></ars>");

            StringWriter captura = new StringWriter();
            GerenciadorRequisicaoVisa.RenderizarDadosDaCaptura(ServidorTeste.Contexto("lr=0&tid=T1&cap=150&ars=capturado&free=livre", captura));
            // Exact equality: tag order is fixed and nothing else may be written.
            Assert.AreEqual("<lr>0</lr><tid>T1</tid><cap>150</cap><ars>capturado</ars><free>livre</free>", captura.ToString());
        }
    }
}
