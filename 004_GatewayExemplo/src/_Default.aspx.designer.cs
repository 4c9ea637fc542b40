namespace Gateway.Exemplo
{
    public partial class _Default
    {
        protected global::System.Web.UI.HtmlControls.HtmlForm form1;

        protected global::APIPelnorixGatewayUI.AMEX.Amex Amex;

        protected global::APIPelnorixGatewayUI.REDECARD.RedeCard Diners;

        protected global::APIPelnorixGatewayUI.REDECARD.RedeCard Mastercard;

        protected global::APIPelnorixGatewayUI.VISA.Visa Visa;

        protected global::System.Web.UI.WebControls.LinkButton ControleRunatParaTeste;
    }
}
