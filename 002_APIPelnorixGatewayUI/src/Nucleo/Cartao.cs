/*
 * Base for the payment-card web controls: each renders as an HTML form that posts to the
 * configured gateway url, with the card's embedded image as the submit button. Properties live in
 * ViewState and fall back to defaults when unset. Rendering runs RenderBeginTag (the opening form
 * tag, after which each card writes its hidden fields), then RenderContents (the image input),
 * then the closing tag. RenderizarFormulario runs the same path into a string for pages that build
 * the control in code.
 */
using System.ComponentModel;
using System.IO;
using System.Web.UI;
using System.Web.UI.WebControls;

[assembly: WebResource("APIPelnorixGatewayUI.Recursos.ico_amex.gif", "image/gif")]
[assembly: WebResource("APIPelnorixGatewayUI.Recursos.ico_mastercard.gif", "image/gif")]
[assembly: WebResource("APIPelnorixGatewayUI.Recursos.ico_dinners.gif", "image/gif")]
[assembly: WebResource("APIPelnorixGatewayUI.Recursos.ico_visa.gif", "image/gif")]

namespace APIPelnorixGatewayUI.Nucleo
{
    /// <summary>
    /// Cartão de pagamento: um form que posta ao gateway os campos invisíveis do módulo
    /// (escritos por cada cartão em RenderBeginTag) e tem a imagem do cartão como botão.
    /// </summary>
    public abstract class Cartao : WebControl
    {
        /// <summary>
        /// Used by markup, where Page is assigned when the control is added to a page; the other
        /// constructor sets it directly.
        /// </summary>
        protected Cartao()
        {
        }

        /// <summary>
        /// Setting Page here lets RenderizarFormulario work without adding the control to a page,
        /// since RenderContents needs Page.ClientScript.
        /// </summary>
        protected Cartao(Page pagina, string valor, string numeroDoPedido)
        {
            Page = pagina;
            Valor = valor;
            NumeroDoPedido = numeroDoPedido;
        }

        public abstract string Modulo { get; }

        /// <summary>
        /// Nome do recurso embutido com a imagem do cartão.
        /// </summary>
        public abstract string ImgCartao { get; }

        public abstract string Ambiente { get; set; }

        [DefaultValue("")]
        [Category("Parâmetros opcionais")]
        public virtual string CampoLivre
        {
            get { return (string)ViewState["CampoLivre"] ?? ""; }
            set { ViewState["CampoLivre"] = value; }
        }

        [Browsable(false)]
        public string Identificacao
        {
            get { return APIPelnorixConfiguration.Instancia.Identificacao; }
        }

        [Browsable(false)]
        public string Operacao
        {
            get { return "Pagamento"; }
        }

        [DefaultValue("1")]
        [Category("Parâmetros obrigatórios")]
        public string Parcelas
        {
            // An unset ViewState entry reads as the fallback after ??; the DefaultValue attributes
            // describe these same fallbacks to designers but do not set them.
            get { return (string)ViewState["Parcelas"] ?? "1"; }
            set { ViewState["Parcelas"] = value; }
        }

        [Category("Parâmetros obrigatórios")]
        public string NumeroDoPedido
        {
            get { return (string)ViewState["NumeroDoPedido"] ?? ""; }
            set { ViewState["NumeroDoPedido"] = value; }
        }

        [Category("Parâmetros obrigatórios")]
        public string Valor
        {
            get { return (string)ViewState["Valor"] ?? ""; }
            set { ViewState["Valor"] = value; }
        }

        [DefaultValue(typeof(IdiomaDoSite), "Portugues")]
        [Category("Parâmetros opcionais")]
        public IdiomaDoSite IdiomaDoSite
        {
            get { return (IdiomaDoSite)(ViewState["IdiomaDoSite"] ?? IdiomaDoSite.Portugues); }
            set { ViewState["IdiomaDoSite"] = value; }
        }

        [DefaultValue(typeof(TiposParcelamento), "JurosDoLojista")]
        [Category("Parâmetros opcionais")]
        public TiposParcelamento TipoDeParcelamento
        {
            get { return (TiposParcelamento)(ViewState["TipoDeParcelamento"] ?? TiposParcelamento.JurosDoLojista); }
            set { ViewState["TipoDeParcelamento"] = value; }
        }

        protected override HtmlTextWriterTag TagKey
        {
            get { return HtmlTextWriterTag.Form; }
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            // Adding action and method before base adds the id puts them first in the tag, the
            // order the tests match with StartsWith.
            writer.AddAttribute("action", APIPelnorixConfiguration.Instancia.Url);
            writer.AddAttribute("method", "post");
            base.AddAttributesToRender(writer);
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "image");
            writer.AddAttribute(HtmlTextWriterAttribute.Src, Page.ClientScript.GetWebResourceUrl(typeof(Cartao), ImgCartao));
            // Alt carries Modulo; an image input submits its form, posting the hidden fields
            // written after the opening tag.
            writer.AddAttribute(HtmlTextWriterAttribute.Alt, Modulo);
            writer.RenderBeginTag(HtmlTextWriterTag.Input);
            writer.RenderEndTag();
        }

        /// <summary>
        /// O mesmo HTML do controle, para as páginas que o criam em código.
        /// </summary>
        public string RenderizarFormulario()
        {
            StringWriter html = new StringWriter();
            RenderControl(new HtmlTextWriter(html));
            return html.ToString();
        }
    }
}
