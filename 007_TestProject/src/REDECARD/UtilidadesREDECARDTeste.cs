/*
 * Tests the two REDECARD money formatters. One gives a ten-digit string of cents with no
 * separator, and the other a sixteen-character string with a point and two decimals. The last test
 * sets the thread culture to en-US and restores it in finally, so later tests keep their culture.
 */
using System;
using System.Globalization;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGateway.REDECARD;

namespace TestProject.REDECARD
{
    [TestClass]
    public class UtilidadesREDECARDTeste
    {
        [TestMethod]
        public void TesteFormataMoedaParaFormREDECARD()
        {
            // Convert.ToDecimal uses the current culture, so "1,0000" reads as one only where
            // comma is the decimal separator. The trailing zeros check that the input's scale does
            // not change the output.
            Assert.AreEqual<string>("0000000100", UtilidadesREDECARD.FormataMoedaParaFormREDECARD(Convert.ToDecimal("1,0000")));
            Assert.AreEqual<string>("0000000100", UtilidadesREDECARD.FormataMoedaParaFormREDECARD(Convert.ToDecimal("1,00")));
            Assert.AreEqual<string>("0000001000", UtilidadesREDECARD.FormataMoedaParaFormREDECARD(Convert.ToDecimal("10,00")));
        }

        [TestMethod]
        public void TesteFormataMoedaParaConfirmacaoREDECARD()
        {
            Assert.AreEqual<string>("0000000000001.00", UtilidadesREDECARD.FormataMoedaParaConfirmacaoREDECARD(Convert.ToDecimal("1,00")));
            Assert.AreEqual<string>("0000000000001.00", UtilidadesREDECARD.FormataMoedaParaConfirmacaoREDECARD(Convert.ToDecimal("1,0000")));
            Assert.AreEqual<string>("0000000000010.00", UtilidadesREDECARD.FormataMoedaParaConfirmacaoREDECARD(Convert.ToDecimal("10,0000")));
        }

        [TestMethod]
        public void TesteFormataMoedaComPontoDecimal()
        {
            CultureInfo cultura = Thread.CurrentThread.CurrentCulture;
            Thread.CurrentThread.CurrentCulture = new CultureInfo("en-US");
            try
            {
                // 10.5 is expected as 1050 cents padded to ten digits, so the output must not
                // follow the culture's decimal separator.
                Assert.AreEqual<string>("0000001050", UtilidadesREDECARD.FormataMoedaParaFormREDECARD(10.5m));
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = cultura;
            }
        }
    }
}
