/*
 * When the application starts, builds the Visa and Redecard settings once from appSettings and
 * keeps them in static fields that every request shares. Both are fixed to the test environment,
 * and Visa to CreditoaVista. A missing appSettings key passes null to the constructor.
 */
using System;
using System.Configuration;
using APIPelnorixGateway;
using APIPelnorixGateway.REDECARD;
using APIPelnorixGateway.VISA;

namespace Exemplo
{
    /// <summary>
    /// Configurações VISA e REDECARD do site, lidas do web.config quando a aplicação inicia.
    /// </summary>
    public class Global : System.Web.HttpApplication
    {
        public static ConfiguracaoVISA configuracaoVisaVBV;
        public static ConfiguracaoREDECARD configuracaoREDECARD;

        protected void Application_Start(object sender, EventArgs e)
        {
            configuracaoVisaVBV = new ConfiguracaoVISA(ConfigurationManager.AppSettings["Afiliacao"], FormaPagamento.CreditoaVista, AMBIENTE.TESTE,
                                                       ConfigurationManager.AppSettings["Identificacao"], ConfigurationManager.AppSettings["UrlRetornoVisa"]);
            configuracaoREDECARD = new ConfiguracaoREDECARD(AMBIENTE.TESTE, ConfigurationManager.AppSettings["Identificacao"], ConfigurationManager.AppSettings["Filiacao"]);
        }
    }
}
