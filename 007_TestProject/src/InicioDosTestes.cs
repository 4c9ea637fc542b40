using System.Configuration;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Threading;
using Microsoft.VisualStudio.TestTools.UnitTesting;

namespace TestProject
{
    [TestClass]
    public class InicioDosTestes
    {
        /// <summary>
        /// Os testes usam a cultura pt-BR (Convert.ToDecimal("1,20") lê um real e vinte centavos) e o App.config.
        /// Fora de um site, o System.Web do Mono troca, no primeiro HttpContext, a configuração por uma que
        /// não lê o App.config: a original é devolvida logo depois.
        /// </summary>
        [AssemblyInitialize]
        public static void Iniciar(TestContext contexto)
        {
            CultureInfo.DefaultThreadCurrentCulture = new CultureInfo("pt-BR");
            Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture;

            FieldInfo sistema = typeof(ConfigurationManager).GetField("configSystem", BindingFlags.Static | BindingFlags.NonPublic);
            ConfigurationManager.GetSection("appSettings");
            object configuracao = sistema.GetValue(null);
            ServidorTeste.Contexto("", new StringWriter());
            sistema.SetValue(null, configuracao);
        }
    }
}
