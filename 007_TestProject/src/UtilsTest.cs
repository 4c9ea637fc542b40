/*
 * Unit tests fixing the expected output of the VISAVBV.Utils helpers for query strings, tagged
 * return fields and prices.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using System;

namespace TestProject
{
    [TestClass]
    public class UtilsTest
    {
        [TestMethod]
        public void TesteGerarQueryString()
        {
            System.Collections.Specialized.NameValueCollection campos = new System.Collections.Specialized.NameValueCollection();
            campos.Add("nome", "mario");
            campos.Add("cidade", "rj");
            campos.Add("idade", "20");

            // Pairs keep insertion order and are joined by = and &.
            string esperado = "nome=mario&cidade=rj&idade=20";

            Assert.AreEqual(esperado, VISAVBV.Utils.GerarQueryString(campos));
        }
        [TestMethod]
        public void TesteRenderizarCampoRetorno()
        {
            Assert.AreEqual("<teste>TestandoTags</teste>", VISAVBV.Utils.RenderizarCampoRetorno("teste", "TestandoTags"));
        }
        [TestMethod]
        public void TesteObterValorCampoRetorno()
        {
            string retornoVbv = "<teste>TestandoTags</teste>";

            // Reverses the rendering test: the text inside the named tag comes back.
            Assert.AreEqual("TestandoTags", VISAVBV.Utils.ObterValorCampoRetorno(retornoVbv, "teste"));
        }
        [TestMethod]
        public void TesteFormatarPreco()
        {
            // 100 gives "10000", which is two decimal places with no separator.
            Assert.AreEqual("10000", VISAVBV.Utils.FormatarPreco(Convert.ToDecimal("100")));
        }
        [TestMethod]
        public void TesteFormatarPrecoProvenienteDoBanco()
        {
            // pt-BR reads the comma as the decimal point, giving 100.0000 with four places; the
            // output must still be "10000".
            Assert.AreEqual("10000", VISAVBV.Utils.FormatarPreco(Convert.ToDecimal("100,0000", new System.Globalization.CultureInfo("pt-BR"))));
        }
    }
}
