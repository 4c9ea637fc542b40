using System;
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

    }
}
