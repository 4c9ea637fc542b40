/*
 * Tests the parts TID uses to build an identifier: a five-character slice of the affiliation, the
 * year's last digit, a three-digit day of year and a seven-digit time. TesteGerarTID then checks a
 * whole identifier against the current clock, for both TID and VisaVBV.TID.
 */
using System;
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGateway.VISA;

namespace TestProject.VISA
{
    [TestClass]
    public class TIDTest
    {
        [TestMethod]
        public void TesteFormataAfiliacaoVisa()
        {
            // The expected "42115" is the five characters of "1023421159" starting at zero-based
            // index 4.
            Assert.AreEqual<string>("42115", TID.FormataAfiliacaoVisa("1023421159"));
        }

        [TestMethod]
        public void TesteRecuperaUltimoDigitoDoAno()
        {
            Assert.AreEqual<string>("9", TID.RecuperaUltimoDigitoDoAno(new DateTime(2009, 2, 21)));
        }

        [TestMethod]
        public void TesteDataJuliana()
        {
            // 2009 is not a leap year, so February 28 is day 31 + 28 = 59, padded to three digits.
            Assert.AreEqual<string>("059", TID.RecuperaDataJuliana(new DateTime(2009,2,28)));
            Assert.AreEqual<string>("001", TID.RecuperaDataJuliana(new DateTime(2009, 1, 1)));
            Assert.AreEqual<string>("090", TID.RecuperaDataJuliana(new DateTime(2009, 3, 31)));
            Assert.AreEqual<string>("120", TID.RecuperaDataJuliana(new DateTime(2009, 4, 30)));
            Assert.AreEqual<string>("151", TID.RecuperaDataJuliana(new DateTime(2009, 5, 31)));
            Assert.AreEqual<string>("181", TID.RecuperaDataJuliana(new DateTime(2009, 6, 30)));
            Assert.AreEqual<string>("212", TID.RecuperaDataJuliana(new DateTime(2009, 7, 31)));
            Assert.AreEqual<string>("090", VISAVBV.TID.RecuperaDataJuliana(new DateTime(2009, 3, 31)));
        }

        [TestMethod]
        public void TesteRecuperaHorarioFormatoVisa()
        {
            // 15:05:25.400 gives hours, minutes, seconds and then the tenths digit 4, seven digits
            // in all.
            Assert.AreEqual<string>("1505254", TID.RecuperaHorarioFormatoVisa(new DateTime(2009, 2, 21, 15, 05, 25, 400)));
        }

        [TestMethod]
        public void TesteGerarTID()
        {
            ConfiguracaoVISA configuracao = new ConfiguracaoVISA("1023421159", FormaPagamento.ParcAdministradora, APIPelnorixGateway.AMBIENTE.TESTE, "ID1", "");
            string tid = TID.GerarTid(configuracao, 12);

            Assert.AreEqual(20, tid.Length);
            // The expected prefix is rebuilt from the live clock, so only its format is fixed, not
            // its value.
            StringAssert.StartsWith(tid, "42115" + DateTime.Now.Year % 10 + TID.RecuperaDataJuliana(DateTime.Now));
            StringAssert.EndsWith(tid, "3012");

            string tidVbv = VisaVBV.TID.GerarTid(new VISAVBV.ConfiguracaoVisaVBV("1023421159", "1", "001", "teste", "VISAVBV", "ID1", "", ""));
            StringAssert.StartsWith(tidVbv, "42115" + DateTime.Now.Year % 10 + DateTime.Today.DayOfYear.ToString("000"));
        }
    }
}
