/*
 * Visa card control. On render it opens the form through Cartao and writes nine hidden fields:
 * identification, environment, module, operation, a generated tid, order number, price, formatted
 * amount and free text. Cartao then adds the image button and the closing tag. It works from
 * markup via the parameterless constructor, or from code via the full constructor and
 * RenderizarFormulario.
 */
using System.ComponentModel;
using System.Web.UI;
using APIPelnorixGatewayUI.Nucleo;

namespace APIPelnorixGatewayUI.VISA
{
    [ToolboxItem(true)]
    public sealed class Visa : Cartao
    {
        private Formulario form;

        public Visa()
        {
        }

        public Visa(Page pagina, string valor, string valorFormatado, string numeroDoPedido, string campoLivre)
            : base(pagina, valor, numeroDoPedido)
        {
            ValorFormatado = valorFormatado;
            CampoLivre = campoLivre;
        }

        public override string Modulo
        {
            get { return "VISAVBV"; }
        }

        public override string ImgCartao
        {
            get { return "APIPelnorixGatewayUI.Recursos.ico_visa.gif"; }
        }

        [Category("Parâmetros obrigatórios")]
        [Description("Define o tipo de ambiente (teste ou producao).")]
        [DefaultValue("Teste")]
        [Browsable(false)]
        public override string Ambiente
        {
            get
            {
                object ambiente = ViewState["VisaAmbiente"];
                // An Ambiente set on the control wins; otherwise the visa element's ambiente from
                // configuration is used.
                return ambiente == null ? APIPelnorixConfiguration.Instancia.Visa.Ambiente : ambiente.ToString();
            }
            set { ViewState["VisaAmbiente"] = value; }
        }

        /// <summary>
        /// Valor formatado para exibição (damount), por exemplo VisaUtilidades.FormatarValorCampoFormatado(1,50).
        /// </summary>
        [Category("Parâmetros obrigatórios")]
        public string ValorFormatado
        {
            get { return (string)ViewState["ValorFormatado"] ?? ""; }
            set { ViewState["ValorFormatado"] = value; }
        }

        [DefaultValue(typeof(TipoDeParcelamento), "CreditoaVista")]
        [Category("Parâmetros obrigatórios")]
        public new TipoDeParcelamento TipoDeParcelamento
        {
            // Hides the base property with another enum type and keeps its value under its own
            // ViewState key; this one feeds the tid.
            get { return (TipoDeParcelamento)(ViewState["VisaTipoDeParcelamento"] ?? TipoDeParcelamento.CreditoaVista); }
            set { ViewState["VisaTipoDeParcelamento"] = value; }
        }

        public override void RenderBeginTag(HtmlTextWriter writer)
        {
            // base must run first so the opening form tag is written before the hidden fields,
            // placing them inside the form.
            base.RenderBeginTag(writer);

            // A new Formulario on each render keeps fields from piling up when the control is
            // rendered more than once.
            form = new Formulario();
            form.AddControl(new InputInvisivel("identificacao", Identificacao));
            form.AddControl(new InputInvisivel("ambiente", Ambiente));
            form.AddControl(new InputInvisivel("modulo", Modulo));
            form.AddControl(new InputInvisivel("operacao", Operacao));
            form.AddControl(new InputInvisivel("tid", VisaUtilidades.GerarTid(APIPelnorixConfiguration.Instancia.Visa.Filiacao, Parcelas, TipoDeParcelamento)));
            form.AddControl(new InputInvisivel("orderid", NumeroDoPedido));
            form.AddControl(new InputInvisivel("price", Valor));
            form.AddControl(new InputInvisivel("damount", ValorFormatado));
            form.AddControl(new InputInvisivel("free", CampoLivre));

            writer.Write(form.Campos());
        }
    }
}
