using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using APIPelnorixGatewayUI.AMEX;
using APIPelnorixGatewayUI.REDECARD;
using APIPelnorixGatewayUI.Nucleo;

namespace Gateway.Exemplo
{
    public partial class _Default : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
         {
            // Criação do número do pedido = 3 números em sequência aleatória
            // O número do pedido deve ser obrigatoriamente um número único para cada cartão
            Random aleatorio = new Random();
            Mastercard.NumeroDoPedido = "1" + aleatorio.Next(10) + aleatorio.Next(10);

            // Formatação do valor da forma em que a redecard necessita.
            Mastercard.Valor = RedecardUtilidades.FormataMoedaParaForm(Convert.ToDecimal("1,00"));
         }

        protected void ControleRunatParaTeste_Click(object sender, EventArgs e)
        {
            this.Page.ClientScript.RegisterStartupScript(this.GetType(), "JsArea", "alert('Script registrado');", true);
        }
    }
}
