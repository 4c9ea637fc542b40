namespace Gateway.Exemplo
{
    public partial class VisaRetorno
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
