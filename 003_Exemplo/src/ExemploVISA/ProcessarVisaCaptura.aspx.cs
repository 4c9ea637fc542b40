/*
 * Reads the VISA capture result from the current request and writes its return code, transaction
 * number and free field to the response.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using APIPelnorixGateway.VISA;
using APIPelnorixGateway.VISA.Respostas;

namespace Exemplo.ExemploVISA
{
    public partial class RetornoCaptura : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            RespostaRequisicaoCapturaVISA resposta = GerenciadorRequisicaoVISA.ObterResultadoCaptura(this.Context);
            // Values are HTML-encoded so markup in them prints as text; labels and values run
            // together unseparated, e.g. code 00 writes "lr00".
            Response.Write("lr" + HttpUtility.HtmlEncode(resposta.Codigoretornotransacao));
            Response.Write("tid" + HttpUtility.HtmlEncode(resposta.Numerotransacao));
            Response.Write("free" + HttpUtility.HtmlEncode(resposta.Campolivre));
        }
    }
}
