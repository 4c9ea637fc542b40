using System.Globalization;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace TestProject
{
    [TestClass]
    public class Cultura
    {
        /// <summary>
        /// Os testes usam a cultura pt-BR: Convert.ToDecimal("1,20") lê um real e vinte centavos.
        /// </summary>
        [AssemblyInitialize]
        public static void DefinirCultura(TestContext contexto)
        {
            CultureInfo.DefaultThreadCurrentCulture = new CultureInfo("pt-BR");
            Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture;
        }
    }
}
