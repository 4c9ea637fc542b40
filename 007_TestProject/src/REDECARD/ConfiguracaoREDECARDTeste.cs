/*
 * Checks that the REDECARD configuration constructor puts its arguments in the expected
 * properties: the second string in Identificacao and the third in Filiacao.
 */
using Microsoft.VisualStudio.TestTools.UnitTesting;
using APIPelnorixGateway;
using APIPelnorixGateway.VISA;
using APIPelnorixGateway.REDECARD;

namespace TestProject.REDECARD
{
    [TestClass]
    public class ConfiguracaoREDECARDTeste
    {
        [TestMethod]
        public void TesteConstrutorConfiguracaoREDECARD()
        {
            ConfiguracaoREDECARD config = new ConfiguracaoREDECARD(AMBIENTE.PRODUCAO, "0123456789", "987654321");
            bool resultado = true;
            // Each check is ANDed into one flag, so a failing run shows only that some property
            // differed, not which one.
            resultado &= (config.Ambiente == AMBIENTE.PRODUCAO);
            resultado &= (config.Filiacao == "987654321");
            resultado &= (config.Identificacao == "0123456789");
            Assert.IsTrue(resultado);
        }
    }
}
