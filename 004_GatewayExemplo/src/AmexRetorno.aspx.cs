using APIPelnorixGatewayUI.AMEX;
using System;
using System.Web;

namespace Gateway.Exemplo
{
    /// <summary>
    /// Um contrato que deve ser implementado: Este método também depende de outra página de sucesso para efetuar a captura. 
    /// </summary>
    public partial class AmexRetorno : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            GerenciadorAmex gerenciador = new GerenciadorAmex(HttpContext.Current);

            if (!gerenciador.RealizarCaptura()) // Caso a transação não tenha retornado com status de aprovada da AMEX, a página deve tomar uma decisão aqui.
            {
                // Caso a transação não tenha sido aprovada, Direcione o usuário aqui, há um quadro disponibilizado por ela, ao cliente, para soluções de bugs sugeridas para despreender tempo na mesma.
            }

            if (gerenciador.EstaAprovada) // Caso a transação tenha sido aprovada a transação AMEX e de captura, retornou verdadeira, a página de ser direcionada para a área desejada
            {
                // Caso o pagamento foi confirmado e a captura confirmada, selecione o número do pedido e caso não tenha sido feito, mudar seu estado.
                // Envie o número do pedido, número da fatura e o montante para a api responsável por liberar o ingresso deste cliente.
                // Complete as Lacunas de retorno abaixo.

                lblNumeroDaFatura.Text += HttpUtility.HtmlEncode(gerenciador.NumeroDaFatura);     // Cada transação possui um NumeroDaFatura exclusivo, e pode ser usado para retornar identificacão única para o retorno de compras.
                lblMontante.Text += HttpUtility.HtmlEncode(gerenciador.Montante);                 // Em casso de precisar verificar o preco tanto cobrado com o que foi autorizado, use essa propriedade.
                lblCampoLivre.Text += HttpUtility.HtmlEncode(gerenciador.CampoLivre);             // Aqui pode ser alocado qualquer tipo de texto para rastreamento de operação.
                lblMensagem.Text += HttpUtility.HtmlEncode(gerenciador.MensagemRetorno);          // Caso a transação tenha sido aprovada, e a captura liberada, aparecerá aqui, uma mensagem sugerida pelo cliente, para os erros mais comuns.
            }
        }
    }
}
