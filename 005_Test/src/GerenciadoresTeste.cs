/*
 * Drives the Visa, Redecard and Amex return managers against the test server. Each case sets the
 * server's reply in ServidorTeste.Instancia.Resposta and builds a manager from a fake request
 * carrying the gateway's return query. It then checks approval, the request the manager sent
 * (Ultima) and anything written to the response. Counting Requisicoes before and after shows that
 * denied transactions send no capture request.
 */
using System.IO;
using System.Web;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.REDECARD;
using APIPelnorixGatewayUI.VISA;
using TestProject;

namespace Test
{
    [TestClass]
    public class GerenciadoresTeste
    {
        private StringWriter saida;

        /// <summary>
        /// Each call replaces saida and HttpContext.Current, so output asserted afterwards comes
        /// only from the newest context.
        /// </summary>
        private HttpContext Retorno(string query)
        {
            saida = new StringWriter();
            HttpContext.Current = ServidorTeste.Contexto(query, saida);
            return HttpContext.Current;
        }

        [TestMethod]
        public void TesteGerenciadorVISA()
        {
            // The reply is set first because the manager's Retorno request for tid T1 is already
            // recorded when the assertion below reads Ultima.
            ServidorTeste.Instancia.Resposta = "<lr>0</lr><tid>T1</tid><free>livre</free><ars></ars><arp>1</arp><orderid>9</orderid><price>150</price>";
            GerenciadorVISA retorno = new GerenciadorVISA(Retorno("tid=T1&orderid=9"));
            Assert.IsTrue(retorno.EstaAprovada);
            StringAssert.Contains(ServidorTeste.Instancia.Ultima, "operacao=Retorno&tid=T1&URLRetornoVisa=http%3a%2f%2flocalhost%2f");
            Assert.AreEqual("livre", retorno.CampoLivre);

            ServidorTeste.Instancia.Resposta = "<a href='http://localhost/retorno.aspx?lr=0'>captura</a>";
            Assert.IsFalse(retorno.RealizarCaptura());
            StringAssert.StartsWith(ServidorTeste.Instancia.Ultima, "GET /comercio.comp?tid=T1&ambiente=teste&modulo=VISAVBV&Operacao=Captura&free=livre&identificacao=ID1 ");
            // The capture reply is copied to the response unchanged while RealizarCaptura returns
            // false.
            Assert.AreEqual(ServidorTeste.Instancia.Resposta, saida.ToString());

            // A query that already holds lr=0 and ars=capturado is approved and reports the
            // capture as done.
            GerenciadorVISA capturada = new GerenciadorVISA(Retorno("lr=0&tid=T1&ars=capturado&free=livre"));
            Assert.IsTrue(capturada.EstaAprovada);
            Assert.IsTrue(capturada.RealizarCaptura());

            ServidorTeste.Instancia.Resposta = "<lr>25</lr><tid>T2</tid><ars></ars>";
            GerenciadorVISA negada = new GerenciadorVISA(Retorno("tid=T2&orderid=10"));
            Assert.IsFalse(negada.EstaAprovada);
            StringAssert.StartsWith(negada.RespostaTransacao, "Número do cartão inválido");
            Assert.IsFalse(negada.RealizarCaptura());
            // A denied transaction writes nothing to the response.
            Assert.AreEqual("", saida.ToString());
        }

        [TestMethod]
        public void TesteGerenciadorRedecard()
        {
            const string aprovada = "CODRET=0&MSGRET=ok&NUMPEDIDO=77&DATA=20261215&NUMAUTOR=1&NUMCV=2&NUMSQN=3&PAX1=V-0000000150_O-04_P-1";
            ServidorTeste.Instancia.Resposta = "CODRET=0&MSGRET=Confirmada";
            GerenciadorRedecard retorno = new GerenciadorRedecard(Retorno(aprovada));
            Assert.IsTrue(retorno.RealizarCaptura());
            // TOTAL=1.50 matches the 0000000150 cents carried in PAX1, and PARCELAS is padded to
            // two digits.
            StringAssert.StartsWith(ServidorTeste.Instancia.Ultima, "GET http://ecommerce.redecard.com.br/pos_virtual/confirma.asp?DATA=20261215&TRANSACAO=203&TRANSORIG=04&PARCELAS=01&FILIACAO=F1&TOTAL=1.50&NUMPEDIDO=77&NUMAUTOR=1&NUMCV=2&NUMSQN=3 ");
            StringAssert.Contains(retorno.UrlDoComprovante(APIPelnorixGatewayUI.REDECARD.IdiomaDoSite.Portugues, false), "DATA=20261215&TRANSACAO=201&NUMAUTOR=1&NUMCV=2");

            ServidorTeste.Instancia.Resposta = "CODRET=88&MSGRET=Recusada";
            // The same approved return fails when the confirmation reply carries another CODRET.
            Assert.IsFalse(new GerenciadorRedecard(Retorno(aprovada)).RealizarCaptura());

            ServidorTeste.Instancia.Resposta = "<html>Erro</html>";
            GerenciadorRedecard semCodigo = new GerenciadorRedecard(Retorno(aprovada));
            // A reply without CODRET also fails and leaves EstaAprovada false.
            Assert.IsFalse(semCodigo.RealizarCaptura());
            Assert.IsFalse(semCodigo.EstaAprovada);

            int requisicoes = ServidorTeste.Instancia.Requisicoes.Count;
            GerenciadorRedecard negada = new GerenciadorRedecard(Retorno("CODRET=58&MSGRET=Negada&NUMPEDIDO=78"));
            Assert.IsFalse(negada.RealizarCaptura());
            Assert.IsFalse(negada.EstaAprovada);
            // A return with CODRET 58 never reaches the server: the request count is unchanged.
            Assert.AreEqual(requisicoes, ServidorTeste.Instancia.Requisicoes.Count);
        }

        [TestMethod]
        public void TesteGerenciadorAmex()
        {
            ServidorTeste.Instancia.Resposta = "<TxnResponseCode>0</TxnResponseCode><ReceiptNo>R1</ReceiptNo><Amount>1050</Amount>";
            GerenciadorAmex retorno = new GerenciadorAmex(Retorno("TxnResponseCode=0&MerchTxnRef=55&TransactionNo=9&Amount=1050&OrderInfo=livre"));
            Assert.IsTrue(retorno.RealizarCaptura());
            // Query order follows the NameValueCollection built in
            // GerenciadorAmex.RealizarCaptura.
            StringAssert.EndsWith(ServidorTeste.Instancia.Ultima, "&modulo=AMEX&operacao=Captura&MerchTxnRef=55&TransactionNo=9&CaptureAmount=1050");
            Assert.AreEqual("R1", retorno.NumeroDaFatura);
            Assert.AreEqual("1050", retorno.Montante);
            Assert.AreEqual("livre", retorno.CampoLivre);
            Assert.AreEqual("Transação finalizada com Sucesso", retorno.MensagemRetorno);

            ServidorTeste.Instancia.Resposta = "<TxnResponseCode>2</TxnResponseCode>";
            // The return says 0 but the capture reply says 2. RealizarCaptura stores the reply's
            // code, which then overrides the request's, so EstaAprovada turns false too.
            GerenciadorAmex recusada = new GerenciadorAmex(Retorno("TxnResponseCode=0&MerchTxnRef=55&TransactionNo=9&Amount=9999"));
            Assert.IsFalse(recusada.RealizarCaptura());
            Assert.IsFalse(recusada.EstaAprovada);

            int requisicoes = ServidorTeste.Instancia.Requisicoes.Count;
            GerenciadorAmex negada = new GerenciadorAmex(Retorno("TxnResponseCode=5&MerchTxnRef=56"));
            Assert.IsFalse(negada.RealizarCaptura());
            // Code 5 skips the capture request, and MensagemRetorno still maps it to a message.
            Assert.AreEqual("Saldo Insuficientes", negada.MensagemRetorno);
            Assert.AreEqual(requisicoes, ServidorTeste.Instancia.Requisicoes.Count);
        }
    }
}
