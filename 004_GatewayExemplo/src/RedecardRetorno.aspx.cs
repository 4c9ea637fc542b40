/*
 * Handles the return from RedeCard by reading the current request through the manager, attempting
 * capture, mailing the capture result, and then showing either a receipt link or the encoded
 * return message.
 */
using System;
using System.Web;
using APIPelnorixGatewayUI.REDECARD;

namespace Gateway.Exemplo
{
    public partial class RedecardRetorno : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            GerenciadorRedecard gerenciador = new GerenciadorRedecard(HttpContext.Current);

            // Capture runs here, before EstaAprovada is read below, and its boolean is only
            // mailed, never checked.
            CorreioGmail.EnviarEmail("DebugMastercard", gerenciador.RealizarCaptura().ToString());

            if (gerenciador.EstaAprovada)
            {
                hypComprovante.NavigateUrl = gerenciador.UrlDoComprovante(IdiomaDoSite.Portugues, true);
                hypComprovante.Visible = true;
            }
            else
            {
                // The message is HTML-encoded before it becomes the link text.
                hypComprovante.Text = HttpUtility.HtmlEncode(gerenciador.MensagemRetornoTransacao);
            }
        }
    }
}
