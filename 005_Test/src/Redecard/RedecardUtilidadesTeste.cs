/*
 * Tests the Redecard helpers together with the shared cents formatter. PesquisarQueryString reads
 * a value by key from underscore-separated key-hyphen-value segments. FormataMoedaParaConfirmacao
 * gives two decimals with a dot, and FormataMoedaParaForm gives zero-padded cents. Many inputs are
 * built with Convert.ToDecimal on strings such as "1,20". These parse as 1.20 only when the
 * current culture uses a comma as the decimal separator. Under a dot culture the comma is read as
 * grouping, so "1,20" would become 120.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.REDECARD;
using APIPelnorixGatewayUI.Nucleo;

namespace Test.Redecard
{
    [TestClass()]
    public class RedecardUtilidadesTeste
    {
         [TestMethod()]
        public void TestePesquisarQueryString()
        {
            string queryString = "V-0000000100_O-04_P-1";
            // The segment "V-0000000100" yields everything after the hyphen, and the leading zeros
            // are kept as text.
            Assert.AreEqual("0000000100", RedecardUtilidades.PesquisarQueryString(queryString, "V"));
            Assert.AreEqual("04", RedecardUtilidades.PesquisarQueryString(queryString, "O"));
            Assert.AreEqual("1", RedecardUtilidades.PesquisarQueryString(queryString, "P"));
        }

        [TestMethod()]
        public void TesteFormataMoedaParaForm()
        {
            // A whole amount still gets two cent digits: 20 gives "2000".
            Assert.AreEqual("2000", Utilidades.FormatarValorMoedaParaFormulario(20));
            Assert.AreEqual("120", Utilidades.FormatarValorMoedaParaFormulario(Convert.ToDecimal("1,20")));
            Assert.AreEqual("10000", Utilidades.FormatarValorMoedaParaFormulario(Convert.ToDecimal("100,00")));
            Assert.AreEqual("89050", Utilidades.FormatarValorMoedaParaFormulario(Convert.ToDecimal("890,50")));
        }

        [TestMethod()]
        public void TesteFormataMoedaParaForm_contendoValoresDecimais()
        {
            Assert.AreEqual("1738", Utilidades.FormatarValorMoedaParaFormulario(Convert.ToDecimal("17,38")));
            Assert.AreEqual("150", Utilidades.FormatarValorMoedaParaFormulario(1.50M));
        }

        [TestMethod()]
        public void TesteFormataMoedaParaForm_contendoValoresDecimais_IniciandoComZero()
        {
            Assert.AreEqual("1708", Utilidades.FormatarValorMoedaParaFormulario(Convert.ToDecimal("17,08")));
            Assert.AreEqual("101", Utilidades.FormatarValorMoedaParaFormulario(1.01M));
        }

        [TestMethod()]
        public void TesteFormataMoedaParaConfirmacao()
        {
            // The output always shows two decimals with a dot, even when the input has no cents:
            // 20,00 gives "20.00".
            Assert.AreEqual("1.00", RedecardUtilidades.FormataMoedaParaConfirmacao(Convert.ToDecimal("1,00")));
            Assert.AreEqual("20.00", RedecardUtilidades.FormataMoedaParaConfirmacao(Convert.ToDecimal("20,00")));
            Assert.AreEqual("1.20", RedecardUtilidades.FormataMoedaParaConfirmacao(Convert.ToDecimal("1,20")));
            Assert.AreEqual("100.00", RedecardUtilidades.FormataMoedaParaConfirmacao(Convert.ToDecimal("100,00")));
            Assert.AreEqual("890.50", RedecardUtilidades.FormataMoedaParaConfirmacao(Convert.ToDecimal("890,50")));
        }


        [TestMethod()]
        public void TesteFormataValor_ContendoNumerosQuebrados_TerminandoCom99()
        {
            Assert.AreEqual("199", Utilidades.FormatarValorMoedaParaFormulario(1.99M));
        }

        [TestMethod()]
        public void TesteFormataMoedaParaForm_CulturaComPontoDecimal()
        {
            // The thread's culture is saved so the finally block can restore it, and later tests
            // on the same thread keep their expected culture.
            var cultura = System.Threading.Thread.CurrentThread.CurrentCulture;
            System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo("en-US");
            try
            {
                // Under en-US, 10.5 becomes 1050 cents, left-padded with zeros to ten characters.
                // This shows the form value does not rely on a comma-decimal culture.
                Assert.AreEqual("0000001050", RedecardUtilidades.FormataMoedaParaForm(10.5M));
            }
            finally
            {
                System.Threading.Thread.CurrentThread.CurrentCulture = cultura;
            }
        }

        [TestMethod()]
        public void TesteFormataValor_ValorGrande()
        {
            Assert.AreEqual("999999", Utilidades.FormatarValorMoedaParaFormulario(9999.99M));
        }
    }
}
