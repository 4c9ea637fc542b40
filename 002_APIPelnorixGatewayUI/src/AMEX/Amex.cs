/*
 * Renders an AMEX payment form as an ASP.NET control. Each render builds a fresh Formulario, emits
 * the base begin tag, then writes hidden inputs carrying the order, amount, installments, locale,
 * free text and payment plan. Ambiente and CampoLivre are stored in ViewState; Ambiente falls back
 * to the configured AMEX environment when nothing was set.
 */
using APIPelnorixGatewayUI.Nucleo;
using System.ComponentModel;
using System.Web;
using System.Web.UI;

namespace APIPelnorixGatewayUI.AMEX {
    public sealed class Amex : Cartao
    {
        private Formulario form;

        #region Override Properties
        public override string ImgCartao => "APIPelnorixGatewayUI.Recursos.ico_amex.gif";

        public override string Modulo => "AMEX";
        /// <summary>
        /// Define o tipo de ambiente (teste ou producao).
        /// </summary>
        [Browsable(false)]
        [Category("Parâmetros obrigatórios")]
        [Description("Define o tipo de ambiente (teste ou producao).")]
        [DefaultValue("Teste")]
        public override string Ambiente
        {
            get
            {
                var viewstate = ViewState["AmexAmbiente"];
                // A ViewState value wins over configuration, so setting Ambiente on the page
                // overrides the global AMEX setting for this control only.
                return viewstate == null ? APIPelnorixConfiguration.Instancia.Amex.Ambiente : viewstate.ToString();
            }
            set { ViewState["AmexAmbiente"] = value; }
        }
        /// <summary>
        /// Campo Livre, até 36 caracteres
        /// </summary>
        [DefaultValue("")]
        [Browsable(true)]
        [Category("Parâmetros obrigatórios")]
        [Description("Campo Livre, até 36 caracteres")]
        public override string CampoLivre
        {
            get
            {
                var viewstate = ViewState["DescricaoDaVenda"];
                if (viewstate == null) return "";
                var texto = viewstate.ToString();
                // Truncation happens on read, not on write: a 40-character value is kept whole in
                // ViewState but rendered as its first 36 characters.
                return texto.Length > 36 ? texto.Remove(36) : texto;
            }
            set { ViewState["DescricaoDaVenda"] = value; }
        }
        #endregion

        public override void RenderBeginTag(HtmlTextWriter writer)
        {
            // A new Formulario per render means fields from an earlier render are never carried
            // over.
            form = new Formulario();
            base.RenderBeginTag(writer);

            form.AddControl(new InputInvisivel("identificacao", Identificacao));
            form.AddControl(new InputInvisivel("ambiente", Ambiente));
            form.AddControl(new InputInvisivel("modulo", Modulo));
            form.AddControl(new InputInvisivel("operacao", Operacao));
            form.AddControl(new InputInvisivel("parcelas", Parcelas));
            form.AddControl(new InputInvisivel("MerchTxnRef", NumeroDoPedido));
            form.AddControl(new InputInvisivel("valor", Valor));
            // Any language other than Portugues is sent as "en".
            form.AddControl(new InputInvisivel("Locale", IdiomaDoSite==IdiomaDoSite.Portugues ? "pt_BR" : "en"));
            form.AddControl(new InputInvisivel("OrderInfo", CampoLivre));
            // Only JurosDoLojista maps to PlanN; JurosDoEmissor yields PlanAmex.
            form.AddControl(new InputInvisivel("PaymentPlan", TipoDeParcelamento== TiposParcelamento.JurosDoLojista ? "PlanN" : "PlanAmex"));

            // The hidden fields are written after whatever the base begin tag emits.
            writer.Write(form.Campos());
        }

        public Amex(Page pagina, string valor, string numeroDoPedido) : base(pagina, valor, numeroDoPedido){}

        public Amex(){}
    }
}
