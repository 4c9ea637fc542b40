/*
 * Checks that the VISA configuration constructor maps its five positional arguments to Afiliacao,
 * FormaPagamento, Ambiente, Identificacao and UrlRetornoVisa.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGateway;
using APIPelnorixGateway.VISA;
using APIPelnorixGateway.REDECARD;

namespace TestProject.VISA
{
    [TestClass]
    public class ConfiguracaoTeste
    {
        [TestMethod]
        public void TesteConstrutorConfiguracaoVISA()
        {
            ConfiguracaoVISA config = new ConfiguracaoVISA("0123456789", FormaPagamento.ParcAdministradora, AMBIENTE.TESTE, "9876543210", "www.urlTeste.com");
            // All checks fold into one flag, so a failure does not show which property was wrong.
            bool resultado = true;
            resultado &= (config.Afiliacao == "0123456789");
            resultado &= (config.Ambiente == AMBIENTE.TESTE);
            resultado &= (config.FormaPagamento == FormaPagamento.ParcAdministradora);
            resultado &= (config.Identificacao == "9876543210");
            resultado &= (config.UrlRetornoVisa == "www.urlTeste.com");
            Assert.IsTrue(resultado);
        }
    }
}
