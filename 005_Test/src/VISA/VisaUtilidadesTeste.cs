/*
 * Tests the shared cents formatter with the same decimal cases used for the other card brands,
 * plus the Visa helper that turns a date into its day of the year.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGatewayUI.VISA;
using APIPelnorixGatewayUI.Nucleo;

namespace Test.VISA
{
    [TestClass()]
    public class VisaUtilidadesTeste
    {

        [TestMethod()]
        public void TesteFormataValor_ContendoNumerosQuebrados()
        {
            Assert.AreEqual("150", Utilidades.FormatarValorMoedaParaFormulario(1.50M));
        }
        [TestMethod()]
        public void TesteFormataValor_ContendoNumerosQuebrados_NumeroCom3digitos()
        {
            Assert.AreEqual("1740", Utilidades.FormatarValorMoedaParaFormulario(17.40M));
        }
        [TestMethod()]
        public void TesteFormataValor_ContendoNumerosQuebrados_IniciandoComZero()
        {
            Assert.AreEqual("105", Utilidades.FormatarValorMoedaParaFormulario(1.05M));
        }
        [TestMethod()]
        public void TesteFormataValor_valorcheio()
        {
            // Trailing zero cents are kept: 20.00 gives "2000", the same result as the integer 20.
            Assert.AreEqual("2000", Utilidades.FormatarValorMoedaParaFormulario(20.00M));
        }
        
        [TestMethod()]
        public void TesteFormataValor_ContendoNumerosQuebrados_TerminandoCom99()
        {
            Assert.AreEqual("199", Utilidades.FormatarValorMoedaParaFormulario(1.99M));
        }

        [TestMethod()]
        public void TesteDataJuliana()
        {
            // For 31 March 2009, January has 31 days, February has 28 (2009 is not a leap year)
            // and March adds 31, giving day 90. It is padded to three digits as "090".
            Assert.AreEqual("090", VisaUtilidades.RecuperaDataJuliana(new System.DateTime(2009, 3, 31)));
        }

        [TestMethod()]
        public void TesteFormataValor_ValorGrande()
        {
            Assert.AreEqual("999999", Utilidades.FormatarValorMoedaParaFormulario(9999.99M));
        }
    }
}
