/*
 * Builds the RedeCard, Amex and Visa payment forms while the page runs and writes each form's HTML
 * straight into the response, with a line break between forms. Each gateway object is given this
 * page, an amount passed through that gateway's own formatting helper, and a code string. The Visa
 * form also takes a second formatted amount and a free-text field.
 */
using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.Nucleo;
using APIPelnorixGatewayUI.REDECARD;
using APIPelnorixGatewayUI.VISA;
using System;

namespace Gateway.Exemplo
{
    public partial class FormularioCriadoEmExecucao : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            // The raw amount is 1 here but 100 for the other two gateways, and each value goes
            // through a different formatter.
            RedeCard redeCard = new RedeCard(this, Bandeira.MASTERCARD, "001", RedecardUtilidades.FormataMoedaParaForm(1));
            Response.Write(redeCard.RenderizarFormulario());
            Response.Write("<br>");

            Amex amex = new Amex(this, AmexUtilidades.FormatarPreco(100), "001");
            Response.Write(amex.RenderizarFormulario());
            Response.Write("<br>");

            Visa visa = new Visa(this, VisaUtilidades.FormatarValor(100),
                                 VisaUtilidades.FormatarValorCampoFormatado(100), "02", "CPF: 000.000.000-00");
            Response.Write(visa.RenderizarFormulario());                                                                 
        }
    }
}
