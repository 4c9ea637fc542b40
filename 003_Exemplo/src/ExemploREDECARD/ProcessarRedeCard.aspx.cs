/*
 * Handles a REDECARD return: a gateway manager built from the shared configuration supplies a
 * response object from the request context. The code then sets that object's status and message
 * from the CODRET and MSGRET request values.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using APIPelnorixGateway.REDECARD;
using APIPelnorixGateway.REDECARD.Respostas;

namespace Exemplo.ExemploREDECARD
{
    public partial class ProcessarRedeCard : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            GerenciadorRequisicaoREDECARD gerenciador = new GerenciadorRequisicaoREDECARD(Global.configuracaoREDECARD);
            RespostaREDECARD resposta = gerenciador.ObterResposta(Context);
            // A missing, empty or "0" CODRET counts as success. For example, CODRET=5 copies "5"
            // and MSGRET, while CODRET=0 stores "0" with an empty message.
            if (!string.IsNullOrEmpty(Context.Request["CODRET"]) && Context.Request["CODRET"] != "0")
            {
                resposta.StatusTransacao = Context.Request["CODRET"];
                resposta.MensagemRetorno = Context.Request["MSGRET"];
            }
            else
            {
                resposta.StatusTransacao = "0";
                resposta.MensagemRetorno = string.Empty;
            }
        }
    }
}
