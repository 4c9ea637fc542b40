/*
 * Renders each card control the two ways a site can create it and checks the produced HTML by
 * substring. One way is as markup builds it: parameterless constructor, properties, then added to
 * a Page. The other is as code builds it: constructor with a Page, then RenderizarFormulario. The
 * form action expected at the start is the url set in the test configuration.
 */
using System.IO;
using System.Web.UI;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.REDECARD;
using APIPelnorixGatewayUI.VISA;

namespace Test
{
    [TestClass]
    public class FormulariosTeste
    {
        /// <summary>
        /// O controle como a marcação o cria: construtor sem parâmetros, ID e propriedades, dentro da página.
        /// </summary>
        private static string RenderizarNaPagina(Control controle)
        {
            // Adding to a Page sets the control's Page, which RenderContents needs for the image's
            // resource URL.
            new Page().Controls.Add(controle);
            StringWriter html = new StringWriter();
            controle.RenderControl(new HtmlTextWriter(html));
            return html.ToString();
        }

        [TestMethod]
        public void TesteFormularioAmex()
        {
            string marcacao = RenderizarNaPagina(new Amex { ID = "Amex", Valor = "150", NumeroDoPedido = "55", CampoLivre = "livre" });
            // The opening tag must list action, method and id in this order, with no other
            // attributes.
            StringAssert.StartsWith(marcacao, "<form action=\"http://127.0.0.1:18732/comercio.comp\" method=\"post\" id=\"Amex\">");
            StringAssert.Contains(marcacao, "<input type=\"hidden\" name=\"modulo\" value=\"AMEX\" />");
            StringAssert.Contains(marcacao, "<input type=\"hidden\" name=\"OrderInfo\" value=\"livre\" />");

            string codigo = new Amex(new Page(), "10000", "56").RenderizarFormulario();
            StringAssert.Contains(codigo, "<input type=\"hidden\" name=\"valor\" value=\"10000\" />");
            StringAssert.Contains(codigo, "<input type=\"hidden\" name=\"MerchTxnRef\" value=\"56\" />");
            StringAssert.Contains(codigo, "<input type=\"image\" src=\"");
            // The form closes last, after the hidden fields and the image input.
            StringAssert.EndsWith(codigo, "</form>");
        }

        [TestMethod]
        public void TesteFormulariosRedeCard()
        {
            // FormataMoedaParaForm(1.50m) is expected to give ten digits of cents, 0000000150,
            // which also appears inside PAX1.
            string mastercard = new RedeCard(new Page(), Bandeira.MASTERCARD, "77", RedecardUtilidades.FormataMoedaParaForm(1.50m)).RenderizarFormulario();
            StringAssert.Contains(mastercard, "<input type=\"hidden\" name=\"bandeira\" value=\"MASTERCARD\" />");
            StringAssert.Contains(mastercard, "<input type=\"hidden\" name=\"valor\" value=\"0000000150\" />");
            StringAssert.Contains(mastercard, "<input type=\"hidden\" name=\"juros\" value=\"0\" />");
            // PAX1 joins valor, an origin code and the installment count; with the default origin
            // the code is 04, and with ComJuros below it is 06.
            StringAssert.Contains(mastercard, "<input type=\"hidden\" name=\"PAX1\" value=\"V-0000000150_O-04_P-1\" />");

            string diners = RenderizarNaPagina(new RedeCard { ID = "Diners", Bandeira = Bandeira.DINERS, Valor = "0000000200", Parcelas = "3", OrigemTransacao = OrigemTransacao.ComJuros });
            StringAssert.Contains(diners, "<input type=\"hidden\" name=\"bandeira\" value=\"DINERS\" />");
            StringAssert.Contains(diners, "<input type=\"hidden\" name=\"PAX1\" value=\"V-0000000200_O-06_P-3\" />");
        }

        [TestMethod]
        public void TesteFormularioVisa()
        {
            string codigo = new Visa(new Page(), "150", "R$ 1,50", "9", "livre").RenderizarFormulario();
            StringAssert.Contains(codigo, "<input type=\"hidden\" name=\"modulo\" value=\"VISAVBV\" />");
            // Only the start of tid is checked; the rest is produced by VisaUtilidades.GerarTid.
            StringAssert.Contains(codigo, "<input type=\"hidden\" name=\"tid\" value=\"42115");
            StringAssert.Contains(codigo, "<input type=\"hidden\" name=\"price\" value=\"150\" />");
            StringAssert.Contains(codigo, "<input type=\"hidden\" name=\"free\" value=\"livre\" />");

            // ValorFormatado passes through unchanged into damount.
            string marcacao = RenderizarNaPagina(new Visa { ID = "Visa", Valor = "200", ValorFormatado = "R$ 2,00", TipoDeParcelamento = TipoDeParcelamento.ParceladoLoja, Parcelas = "2" });
            StringAssert.StartsWith(marcacao, "<form action=\"http://127.0.0.1:18732/comercio.comp\" method=\"post\" id=\"Visa\">");
            StringAssert.Contains(marcacao, "<input type=\"hidden\" name=\"damount\" value=\"R$ 2,00\" />");
        }
    }
}
