/*
 * Builds the HTML form that posts a Redecard payment to the component address in
 * Configuracao.URLCOMPONENTEPELNORIX. That address comes from the app setting, or a built-in
 * default when the setting is absent. MontarFormBasico adds every hidden field. The public
 * overloads fix the brand, may append a card image, and return Form.Render() as a string. The
 * juros field carries ITipoJuros.ToString(): '0' for JurosDoLojista and '1' for JurosDoEmissor. A
 * null tipoJuros or configuration therefore throws NullReferenceException while the form is built.
 */
using APIPelnorixGateway.HTMLHelper;

namespace APIPelnorixGateway.REDECARD
{
    public sealed class HTMLHelperREDECARD
    {
        #region Métodos públicos

        //Busca montar form básico
        private static Form MontarFormBasico(ConfiguracaoREDECARD configuracaoREDECARD,
                                            int quantidadeParcelas,
                                            ITipoJuros tipoJuros,
                                            string numeroOrdem,
                                            decimal preco,
                                            string bandeira)
        {

            // Left-pads the instalment count with zeros to at least two characters. For example, 3
            // becomes '03' and 12 stays '12'. 123 stays '123', and -5 already has length 2, so it
            // is sent as '-5'. Nothing checks the range.
            string quantidadeParcelasInicial = quantidadeParcelas.ToString();

            while (quantidadeParcelasInicial.Length < 2)
                quantidadeParcelasInicial = "0" + quantidadeParcelasInicial;

            //Cria-se o form
            Form form = new Form(Configuracao.URLCOMPONENTEPELNORIX, "POST", "frmREDECARD");

            //Campo identificação
            form.AddControl(new InputHidden("identificacao", configuracaoREDECARD.Identificacao));

            //Campo ambiente
            form.AddControl(new InputHidden("ambiente", configuracaoREDECARD.Ambiente.ToString()));

            //Campo modulo
            form.AddControl(new InputHidden("modulo", Modulos.REDECARD));

            //Campo operação
            form.AddControl(new InputHidden("operacao", "Pagamento"));

            //Campo bandeira
            form.AddControl(new InputHidden("bandeira", bandeira));

            //Campo pedido
            form.AddControl(new InputHidden("pedido", numeroOrdem));

            //Campo valor
            form.AddControl(new InputHidden("valor", UtilidadesREDECARD.FormataMoedaParaFormREDECARD(preco)));

            //Campo Parcelas
            form.AddControl(new InputHidden("parcelas", quantidadeParcelasInicial));

            //Campo juros
            form.AddControl(new InputHidden("juros", tipoJuros.ToString()));

            //Campo Bandeira
            if (bandeira == Bandeiras.MASTERCARD)
                form.AddControl(new InputHidden("PAX1", Bandeiras.MASTERCARD));
            else
                form.AddControl(new InputHidden("PAX1", Bandeiras.DINERS));

            // PAX1 is MASTERCARD only when bandeira equals that constant exactly, which is a
            // case-sensitive string comparison. Any other value, including null, gives DINERS.
            // Callers may add more controls before rendering; those controls follow the hidden
            // fields in order.
            return form;

        }
        #region Mastercard
        /// <summary>
        /// Mastercard form without an image; the bandeira and PAX1 fields both become 'MASTERCARD'.
        /// </summary>
        public static string RenderizarFormMastercard(ConfiguracaoREDECARD configuracaoREDECARD,
                                                      int quantidadeParcelas,
                                                      ITipoJuros tipoJuros,
                                                      string numeroOrdem,
                                                      decimal preco)
        {
            Form form = MontarFormBasico(configuracaoREDECARD,
                                                      quantidadeParcelas,
                                                      tipoJuros,
                                                      numeroOrdem,
                                                      preco,
                                                      Bandeiras.MASTERCARD);

            return form.Render();
        }

        /// <summary>
        /// Same as the overload above, plus an image control.
        /// </summary>
        public static string RenderizarFormMastercard(ConfiguracaoREDECARD configuracaoREDECARD,
                                                      int quantidadeParcelas,
                                                      ITipoJuros tipoJuros,
                                                      string numeroOrdem,
                                                      decimal preco,
                                                      string imagePath)
        {
            Form form = MontarFormBasico(configuracaoREDECARD,
                                                      quantidadeParcelas,
                                                      tipoJuros,
                                                      numeroOrdem,
                                                      preco,
                                                      Bandeiras.MASTERCARD);

            // The image is added after all hidden fields, with id 'imgMasterCard', the given path
            // and the fixed arguments 100 and 75.
            form.AddControl(new PaymentMethodImage("imgMasterCard", imagePath, 100, 75));

            return form.Render();
        }

        #endregion

        #region Diners
        /// <summary>
        /// Diners form without an image; the bandeira and PAX1 fields both become 'DINERS'.
        /// </summary>
        public static string RenderizarFormDiners(ConfiguracaoREDECARD configuracaoREDECARD,
                                                  int quantidadeParcelas,
                                                  ITipoJuros tipoJuros,
                                                  string numeroOrdem,
                                                  decimal preco)
        {

            Form form = MontarFormBasico(configuracaoREDECARD,
                                                      quantidadeParcelas,
                                                      tipoJuros,
                                                      numeroOrdem,
                                                      preco,
                                                      Bandeiras.DINERS);

            return form.Render();
        }

        public static string RenderizarFormDiners(ConfiguracaoREDECARD configuracaoREDECARD,
                                                  int quantidadeParcelas,
                                                  ITipoJuros tipoJuros,
                                                  string numeroOrdem,
                                                  decimal preco,
                                                  string imagePath)
        {

            Form form = MontarFormBasico(configuracaoREDECARD,
                                                      quantidadeParcelas,
                                                      tipoJuros,
                                                      numeroOrdem,
                                                      preco,
                                                      Bandeiras.DINERS);

            // The image is added after all hidden fields, with id 'imgDiners', the given path and
            // the fixed arguments 100 and 75.
            form.AddControl(new PaymentMethodImage("imgDiners", imagePath, 100, 75));

            return form.Render();
        }


        #endregion

        #endregion
    }
}
