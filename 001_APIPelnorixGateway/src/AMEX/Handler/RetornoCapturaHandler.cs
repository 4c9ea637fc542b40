/*
 * ASP.NET handler for the AMEX capture return: every request goes to
 * GerenciadorRequisicaoAMEX.RenderizarDadosCaptura.
 */
using System.Web;
using APIPelnorixGateway.AMEX.Respostas;

namespace APIPelnorixGateway.AMEX.Handler
{
    public class RetornoCapturaHandler : IHttpHandler
    {
        public bool IsReusable
        {
            // The instance can be reused because it keeps no fields between requests.
            get { return true; }
        }

        public void ProcessRequest(HttpContext context)
        {
            GerenciadorRequisicaoAMEX.RenderizarDadosCaptura(context);
        }
    }
}
