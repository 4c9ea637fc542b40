namespace Gateway.Exemplo
{
    public partial class RedecardRetorno
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::System.Web.UI.WebControls.HyperLink hypComprovante;
    }
}
