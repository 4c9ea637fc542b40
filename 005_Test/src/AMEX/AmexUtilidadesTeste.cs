/*
 * Unit tests fixing how the shared currency formatter turns a decimal amount into bare digits
 * equal to the value in cents, with no decimal or grouping separator: 1.50 becomes "150" and
 * 200.10 becomes "20010". Each test passes one decimal literal and compares the exact string.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.Nucleo;

namespace Test.AMEX
{
    [TestClass()]
    public class AmexUtilidadesTeste
    {
        [TestMethod()]
        public void TesteFormatarPreco_ContendoValorDecimal()
        {
            Assert.AreEqual("150", Utilidades.FormatarValorMoedaParaFormulario(1.50M));
        }
        [TestMethod()]
        public void TesteFormatarPreco_ContendoValorDecimal_IniciandoComZero()
        {
            // A zero at the start of the fraction must be kept: 1.05 gives "105", not "15".
            Assert.AreEqual("105", Utilidades.FormatarValorMoedaParaFormulario(1.05M));
        }
        [TestMethod()]
        public void TesteFormatarPreco()
        {
            Assert.AreEqual("20010", Utilidades.FormatarValorMoedaParaFormulario(200.10M));
        }
        [TestMethod()]
        public void TesteFormataValor_ContendoNumerosQuebrados()
        {
            Assert.AreEqual("1740", Utilidades.FormatarValorMoedaParaFormulario(17.40M));
        }
        
        [TestMethod()]
        public void TesteFormataValor_ValorGrande()
        {
            // A four-digit integer part still gets no grouping separator: 9999.99 gives "999999".
            Assert.AreEqual("999999", Utilidades.FormatarValorMoedaParaFormulario(9999.99M));
        }
    }
}
