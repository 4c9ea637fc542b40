namespace Gateway.Exemplo
{
    public partial class FormularioCriadoEmExecucao
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;
    }
}
