/*
 * Renders the Redecard payment form as a web control for the designer's toolbox, built on Cartao.
 * Its settings live in ViewState, each with a default when unset, except Ambiente, which falls
 * back to the Redecard configuration. At render time, RenderBeginTag writes these settings and the
 * inherited values as hidden inputs of a new Formulario. CampoLivre packs amount, origin and
 * installments into the single PAX1 field. GerenciadorRedecard later splits that text with
 * RedecardUtilidades.PesquisarQueryString to build the capture request.
 */
using System;
using System.ComponentModel;
using System.Web.UI;
using APIPelnorixGatewayUI.Nucleo;

namespace APIPelnorixGatewayUI.REDECARD
{
    [ToolboxItem(true)]
    public sealed class RedeCard : Cartao
    {
        private Formulario form;

        #region construtores
        public RedeCard()
        {
        }

        /// <summary>
        /// Amount and order number are passed to the Cartao constructor in that class's own order.
        /// Bandeira is stored in ViewState only after the base is built.
        /// </summary>
        public RedeCard(System.Web.UI.Page pagina, Bandeira bandeira, string numeroDoPedido, string valor) :
            base(pagina, valor, numeroDoPedido)
        {
            Bandeira = bandeira;
        }
        public override string Modulo
        {
            get { return "REDECARD"; }
        }

        public override string ImgCartao
        {
            // Any brand other than MASTERCARD gets the diners icon resource.
            get { return Bandeira == Bandeira.MASTERCARD ? "APIPelnorixGatewayUI.Recursos.ico_mastercard.gif" : "APIPelnorixGatewayUI.Recursos.ico_dinners.gif"; }
        }
        
        #endregion

        #region Propriedades da classe


        [Category("Parâmetros obrigatórios"),
        Description("Define o tipo de ambiente (teste ou producao)."),
        DefaultValue("Teste"),
        Browsable(false)]
        public override string Ambiente
        {
            get 
            {
                object ambiente = ViewState["RedecardAmbiente"];
                // DefaultValue("Teste") only guides the designer; at run time an unset value is
                // read from the Redecard section of the configuration.
                return ambiente == null ? APIPelnorixConfiguration.Instancia.Redecard.Ambiente : ambiente.ToString(); 
            }
            set { ViewState["RedecardAmbiente"] = value; }
        }

        /// <summary>
        /// Bandeira do cartão. Se definir MASTERCARD, irá impedir a transação para cartões VISA e AMEX
        /// </summary>
        [DefaultValue(typeof(Bandeira), "MASTERCARD")]
        [Description("Define a bandeira do cartão para a transação.")]
        [Category("Parâmetros obrigatórios")]
        public Bandeira Bandeira
        {
            get 
            {
                // ViewState holds the boxed enum, so it is cast back; an unset value means
                // MASTERCARD, matching the attribute.
                object bandeira = ViewState["Bandeira"];
                if (bandeira == null)
                    return Bandeira.MASTERCARD;
                else
                    return (Bandeira)bandeira; 
            }
            set { ViewState["Bandeira"] = value; }
        }       

        /// <summary>
        /// Origem da Transação
        /// </summary>
        [Description("Origem da transação.")]
        [Category("Parâmetros obrigatórios")]
        [DefaultValue(typeof(OrigemTransacao), "AVista")]

        public OrigemTransacao OrigemTransacao
        {
            get 
            {
                object origemTransacao = ViewState["OrigemTransacao"];
                if (origemTransacao == null)
                    return OrigemTransacao.AVista;
                else
                    return (OrigemTransacao)origemTransacao; 
            }
            set { ViewState["OrigemTransacao"] = value; }
        }

        #region Parâmetros Opcionais

        /// <summary>
        /// Código do tipo de transação fixo. O parâmetro “transação” deverá assumir o código “73” quando solicitar uma transação de Pré-Autorização.
        /// </summary>
        [Category("Parâmetros opcionais"),
        Description("Código do tipo de transação fixo. O parâmetro “transação” deverá assumir o código “73” quando solicitar uma transação de Pré-Autorização."),
        DefaultValue("")]
        public string Transacao
        {
            get 
            {
                object transacao = ViewState["Transacao"];
                // An unset value gives an empty string, which is still sent as the "transacao"
                // hidden field.
                return transacao == null ? "" : transacao.ToString(); 
            }
            set { ViewState["Transacao"] = value; }
        }

        [Browsable(false)]
        [Description("Campo utilizado para passagem de parâmetros")]
        [Category("Parâmetros opcionais")]
        public override string CampoLivre
        {
            get {
                // With Valor "10.50", an origin whose numeric value is 2 and Parcelas "3", the
                // packed text is "V-10.50_O-02_P-3". The fixed "0" keeps one-digit origins two
                // characters long, and UrlEncode leaves '-' and '_' unchanged, so the separators
                // survive.
                string campoLivre = System.Web.HttpUtility.UrlEncode("V-" + Valor + "_O-0" + (int)OrigemTransacao + "_P-" + Parcelas);
                // Every read also copies the packed text into the base property, so the base class
                // sees the value built from the current settings.
                base.CampoLivre = campoLivre;
                return campoLivre;
            }
        }

        [Description("Idioma utilizado no ambiente Amex")]
        [DefaultValue(typeof(IdiomaDoSite), "Portugues")]
        [Category("Parâmetros opcionais")]
        public IdiomaDoSite IdiomaDoSite
        {
            get 
            {
                object idiomaDoSite = ViewState["IdiomaDoSite"];
                if (idiomaDoSite == null)
                    return IdiomaDoSite.Portugues;
                else
                    return (IdiomaDoSite)idiomaDoSite; 
            }
            set { ViewState["IdiomaDoSite"] = value; }
        }

        [DefaultValue(typeof(AVS), "NAO")]
        [Category("Parâmetros opcionais")]
        [Description("Define o uso do serviço AVS.")]
        public AVS AVS
        {
            get 
            {
                object avs = ViewState["AVS"];
                if (avs == null)
                    return AVS.NAO;
                else
                    return (AVS)avs; 
            }
            set { ViewState["AVS"] = value; }
        }

        [DefaultValue("")]
        [Category("Parâmetros opcionais")]
        [Description("Nome do frame para onde será retornado a URLBACK.")]
        public string FrameTargetUrl
        {
            get 
            {
                object frameTargetUrl = ViewState["FrameTargetUrl"];
                return frameTargetUrl == null ? "" : frameTargetUrl.ToString(); 
            }
            set { ViewState["FrameTargetUrl"] = value; }
        }

    [DefaultValue("")]
    [Category("Parâmetros opcionais")]
    [Description("Endereço completo da URL da página ou imagem para exibição superior da interface da operadora.")]
    public string UrlCima
        {
            get 
            {
                object urlCima = ViewState["UrlCima"];
                return urlCima == null ? "" : urlCima.ToString(); 
            }
            set { ViewState["UrlCima"] = value; }
        }

    #endregion
        #endregion

    /// <summary>
    /// The base tag is written first, and the hidden fields are written after it.
    /// </summary>
    public override void RenderBeginTag(HtmlTextWriter writer)
    {
        base.RenderBeginTag(writer);

        // A new Formulario is built on each render, replacing any previous one held in the field.
        form = new Formulario();


        form.AddControl(new InputInvisivel("identificacao", Identificacao));
        form.AddControl(new InputInvisivel("ambiente", Ambiente));
        form.AddControl(new InputInvisivel("modulo", Modulo));
        form.AddControl(new InputInvisivel("operacao", Operacao));
        form.AddControl(new InputInvisivel("parcelas", Parcelas));
        form.AddControl(new InputInvisivel("bandeira", Bandeira.ToString()));
        // Valor is parsed with the current culture and sent as ten zero-padded digits of cents.
        // Under a culture with '.' as the decimal mark, "12.50" becomes "0000001250".
        form.AddControl(new InputInvisivel("valor", RedecardUtilidades.FormataMoedaParaForm(Convert.ToDecimal(Valor))));

        // Portugues maps to "pt", Espanhol to "es", and any other language to "en".
        form.AddControl(new InputInvisivel("RedecardIdioma", IdiomaDoSite == IdiomaDoSite.Portugues ? "pt" 
                                                    : IdiomaDoSite == IdiomaDoSite.Espanhol ? "es" : "en"));

        // Only JurosDoLojista sends "0"; any other installment type sends "1".
        form.AddControl(new InputInvisivel("juros", TipoDeParcelamento == TiposParcelamento.JurosDoLojista ? "0" : "1"));

        form.AddControl(new InputInvisivel("pedido", NumeroDoPedido));
        form.AddControl(new InputInvisivel("PAX1", CampoLivre));

        form.AddControl(new InputInvisivel("transacao",Transacao));

        form.AddControl(new InputInvisivel("TARGET", FrameTargetUrl));
        form.AddControl(new InputInvisivel("urlcima", UrlCima));
        // AVS is sent as an empty string for NAO and as "S" for any other value.
        form.AddControl(new InputInvisivel("AVS", AVS == AVS.NAO ? "" : "S")); 

        // The markup returned by Campos is written directly after the opening tag.
        writer.Write(form.Campos());
    }









    }
}
