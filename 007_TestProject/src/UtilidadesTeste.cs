/*
 * Tests the Utilidades helpers. They build a query string from a NameValueCollection, wrap a value
 * in a tag and read it back, and format a price as digits with no separator.
 */
using System;
using System.Globalization;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGateway.VISA;
using APIPelnorixGateway;

namespace TestProject
{
    [TestClass]
    public class UtilidadesTeste
    {
        [TestMethod]
        public void TesteGerarQueryString()
        {
            System.Collections.Specialized.NameValueCollection parametros = new System.Collections.Specialized.NameValueCollection();

            parametros.Add("nome", "maria");
            parametros.Add("cidade", "rj");
            parametros.Add("idade", "20");

            string queryString = "nome=maria&cidade=rj&idade=20";

            // Pairs are expected in insertion order, joined by & with no leading question mark.
            Assert.AreEqual<string>(queryString, Utilidades.GerarQueryString(parametros));

            parametros.Add("free", "a&b c");
            // The added value checks encoding: & becomes %26 and the space becomes +.
            Assert.AreEqual<string>(queryString + "&free=a%26b+c", Utilidades.GerarQueryString(parametros));
        }

        [TestMethod]
        public void TesteRenderizarCampoRetorno()
        {
            Assert.AreEqual<string>("<teste>TestandoTags</teste>", Utilidades.RenderizarCampoRetorno("teste", "TestandoTags"));
        }

        [TestMethod]
        public void TesteObterValorCampoRetorno()
        {
            String retorno = "<teste>TestandoTags</teste>";

            // Reading by tag name is the inverse of the rendering checked in the test above.
            Assert.AreEqual<string>("TestandoTags", Utilidades.ObterValorCampoRetorno(retorno, "teste"));
        }

        [TestMethod]
        public void TesteFormatarPreco()
        {
            // 100 is expected as "10000", the amount in hundredths with no separator.
            Assert.AreEqual<string>("10000", Utilidades.FormatarPreco(Convert.ToDecimal("100")));
        }

        /// <summary>
        /// Teste que a função está conservando o valor decimal dos valores que venham no formato proveniente do banco de dados
        /// </summary>
        [TestMethod]
        public void TesteFormatarPrecoProvenienteDoBanco()
        {
            // pt-BR is passed explicitly so "100,0000" parses as 100 whatever the machine culture
            // is. Its four decimal places must still give "10000".
            Assert.AreEqual<string>("10000", Utilidades.FormatarPreco(Convert.ToDecimal("100,0000", new CultureInfo("pt-BR"))));
        }
    }
}
