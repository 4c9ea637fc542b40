using System;
using System.Web;
using APIPelnorixGatewayUI.REDECARD;

namespace Gateway.Exemplo
{
    public partial class RedecardRetorno : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            GerenciadorRedecard gr = new GerenciadorRedecard(HttpContext.Current);

            CorreioGmail.EnviarEmail("DebugMastercard", gr.RealizarCaptura().ToString());

            if (gr.EstaAprovada)
            {
                hypComprovante.NavigateUrl = gr.UrlDoComprovante(IdiomaDoSite.Portugues, true);
                hypComprovante.Visible = true;
            }
            else
            {
                hypComprovante.Text = HttpUtility.HtmlEncode(gr.MensagemRetornoTransacao);
            }
        }
    }
}
