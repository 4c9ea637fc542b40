/*
 * Builds the HTML form that posts a VISA payment request to the component at
 * Configuracao.URLCOMPONENTEPELNORIX and returns it as rendered markup. Both RenderizarForm
 * overloads start from MontarFormBasico, which creates the form and adds the hidden fields every
 * request carries: identification, environment, module, operation, generated TID, order number and
 * the price in two formats. The longer overload then appends the free field, a payment method
 * image, a separator and an info link before rendering.
 */
using System;
using APIPelnorixGateway.HTMLHelper;


namespace APIPelnorixGateway.VISA
{

    public class HTMLHelperVISA
    {
        #region Métodos

        /// <summary>
        /// Renderiza o form de requisição para o VISA.
        /// </summary>
        public static string RenderizarForm(ConfiguracaoVISA configuracaoVisaVBV,
                                            int quantidadeParcelas, 
                                            string numeroOrdem, 
                                            decimal preco)
        {
            //Chama método que monta o form básico para a requisição
            var form = MontarFormBasico(configuracaoVisaVBV,
                                        quantidadeParcelas,
                                        numeroOrdem,
                                        preco,
                                        String.Empty);

            // This overload adds no further controls, so the rendered form holds only the basic
            // hidden fields.
            return form.Render();
        }

        /// <summary>
        /// Renderiza o form de requisição para o VISA.
        /// </summary> 
        public static string RenderizarForm(ConfiguracaoVISA configuracaoVisaVBV,
                                            int quantidadeParcelas,
                                            string numeroOrdem,
                                            decimal preco,
                                            string campoLivre,
                                            string imagePath)
        {
            //Chama método que monta o form básico para a requisição
            var form = MontarFormBasico(configuracaoVisaVBV,
                                        quantidadeParcelas,
                                        numeroOrdem,
                                        preco,
                                        imagePath);

            // These controls are added after the basic hidden fields, and campoLivre is sent
            // unchanged in the "free" field.
            form.AddControl(new InputHidden("free", campoLivre));            
            // imagePath is used here, for the VISA payment method image.
            form.AddControl(new PaymentMethodImage("imgVisa", imagePath, 100, 50));
            form.AddControl(new LineSeparator());
            form.AddControl(new LinkLabel("lnkVisaSabibaMais", 
                                          "Saiba mais",
                                          "http://www.visa.com.br/vbv/vbv_saibamais.asp"));
            return form.Render();           
        }

        /// <summary>
        /// Monta o form básico que será utilizado na chamada do VISA.
        /// </summary>
        private static Form MontarFormBasico(ConfiguracaoVISA configuracaoVisaVBV,
                                             int quantidadeParcelas,
                                             string numeroOrdem,
                                             decimal preco,
                                             string imagePath)
        {
            // The form posts to the component URL with method POST under the name "frmVisa".
            var form = new Form(
                Configuracao.URLCOMPONENTEPELNORIX,
                "POST", "frmVisa");
                
            form.AddControl(new InputHidden("identificacao", configuracaoVisaVBV.Identificacao));
            form.AddControl(new InputHidden("ambiente", configuracaoVisaVBV.Ambiente.ToString()));
            form.AddControl(new InputHidden("modulo", Modulos.VISAVBV));
            form.AddControl(new InputHidden("operacao", "Pagamento"));
            // The number of installments reaches the request only through the TID, which is
            // generated from the configuration and that count.
            form.AddControl(new InputHidden("tid",
                TID.GerarTid(configuracaoVisaVBV, quantidadeParcelas)));
            form.AddControl(new InputHidden("orderid", numeroOrdem));
            // The "order" field always carries this fixed text, whatever the order.
            form.AddControl(new InputHidden("order", "InfoAdicional"));            
            // Both "price" and "damount" come from the same decimal price, passed through two
            // different formatters.
            form.AddControl(new InputHidden("price", Utilidades.FormatarPreco(preco)));
            form.AddControl(new InputHidden("damount", Utilidades.FormatarDamount(preco)));            
            

            // The form is returned unrendered, so the caller can add controls before calling
            // Render.
            return form;
        }

        #endregion
    }
}
