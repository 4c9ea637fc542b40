namespace Gateway.Exemplo
{
    public partial class AmexRetorno
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.WebControls.Label lblNumeroDaFatura;

        protected global::System.Web.UI.WebControls.Label lblMontante;

        protected global::System.Web.UI.WebControls.Label lblCampoLivre;

        protected global::System.Web.UI.WebControls.Label lblMensagem;
    }
}
