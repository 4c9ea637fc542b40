using APIPelnorixGatewayUI.VISA;
using System;
using System.Web;

namespace Gateway.Exemplo
{
    /// <summary>
    /// Esta página será a responsável por armazenar o retorno da operação de venda
    /// Efetuar confirmações em banco de dados. Não se deve gravar estes demais valores sem esta próxima página. 
    /// A primeira página será responsável apenas por redirecionar para esta existente. 
    /// Um contrato que deve ser implementado: Este método também depende de outra página de sucesso para efetuar a captura. 
    /// </summary>
    public partial class VisaRetorno : System.Web.UI.Page
    {
        protected void Page_Load(object sender, EventArgs e)
        {
            GerenciadorVISA gerenciador = new GerenciadorVISA(HttpContext.Current);

            if (gerenciador.EstaAprovada)
            {
                Response.Write(HttpUtility.HtmlEncode(gerenciador.CodigoRespostaTransacao));
                Response.Write(HttpUtility.HtmlEncode(gerenciador.CodigoTransacao));
                Response.Write(HttpUtility.HtmlEncode(gerenciador.RespostaTransacao));
            }

            if (!gerenciador.RealizarCaptura()) // Caso a transação não tenha retornado com status de aprovada da Visa, a página deve tomar uma decisão aqui.
            {
                // Caso a transação não tenha sido aprovada, Direcione o usuário aqui, há um quadro disponibilizado por ela, ao cliente, para soluções de bugs sugeridas para despreender tempo na mesma. 
            }
        }
    }
}
