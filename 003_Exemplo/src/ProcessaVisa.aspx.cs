/*
 * Continues a VISA transaction by rebuilding a response from the tid and orderid request values
 * and sending a resend request through the gateway manager. When that request returns code "0",
 * the page sends a capture request and writes the page the capture request returns.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using APIPelnorixGateway.VISA;
using APIPelnorixGateway.VISA.Respostas;

namespace Exemplo
{
    public partial class ProcessaVisa : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            RespostaVISA resposta = new RespostaVISA();
            resposta.NumeroTransacao = Context.Request["tid"];
            resposta.NumeroOrdem = Context.Request["orderid"];
            GerenciadorRequisicaoVISA gerenciador = new GerenciadorRequisicaoVISA(Global.configuracaoVisaVBV, resposta);
            RespostaSegundaRequisicaoVISA respostaSegundaRequisicao = gerenciador.RealizarRequisicaoReenvio();
            // Any other code, including null, skips capture, so this handler writes nothing.
            if (respostaSegundaRequisicao.CodigoRetornoTransacao == "0")
            {
                string paginaTransacao = gerenciador.RealizarRequisicaoCaptura(respostaSegundaRequisicao);
                // Discards output buffered so far so the capture page begins the response body.
                Context.Response.ClearContent();
                Context.Response.Clear();
                Context.Response.Write(paginaTransacao);
            }
        }
    }
}
