/*
 * Builds the HTML form that the browser posts to the configured URL to start a payment.
 * MontarFormBasico adds hidden fields for identification, environment, module, operation
 * "Pagamento", a freshly generated TID, order number, price as integer digits and the
 * currency-formatted amount. It then adds an optional image button, a line break and an
 * informational link. The two RenderizarForm overloads differ only in the image and a trailing
 * hidden "free" field.
 */
using System;
using VISAVBV.HTMLHelper;

namespace VISAVBV
{

    public class VisaHelper
    {
        private static Form MontarFormBasico(ConfiguracaoVisaVBV configuracaoVisaVBV, string numeroOrdem, decimal preco, string imagePath)
        {
            var form = new Form(configuracaoVisaVBV.Url, "POST", "frmVisa");
            form.AddControl(new InputHidden("identificacao", configuracaoVisaVBV.Identificacao));
            form.AddControl(new InputHidden("ambiente", configuracaoVisaVBV.Ambiente));
            form.AddControl(new InputHidden("modulo", configuracaoVisaVBV.Modulo));
            form.AddControl(new InputHidden("operacao", "Pagamento"));
            // A new TID is generated on every call, so two renders of the same order differ unless
            // both fall in the same tenth of a second.
            form.AddControl(new InputHidden("tid", TID.GerarTid(configuracaoVisaVBV)));
            form.AddControl(new InputHidden("orderid", numeroOrdem));
            form.AddControl(new InputHidden("order", "InfoAdicional"));
            form.AddControl(new InputHidden("price", Utils.FormatarPreco(preco)));
            form.AddControl(new InputHidden("damount", Utils.FormatarDamount(preco)));

            // The shorter RenderizarForm overload passes an empty path, so its form has no image
            // button.
            if (!String.IsNullOrEmpty(imagePath))
                form.AddControl(new PaymentMethodImage("imgVisa", imagePath, 100, 50));

            form.AddControl(new LineSeparator());
            form.AddControl(new LinkLabel("lnkVisaSabibaMais", "Saiba mais",
                "http://www.visa.com.br/vbv/vbv_saibamais.asp"));
            return form;

        }

        public static string RenderizarForm(ConfiguracaoVisaVBV configuracaoVisaVBV, string numeroOrdem, decimal preco)
        {
            Form form = MontarFormBasico(configuracaoVisaVBV, numeroOrdem, preco, string.Empty);

            return form.Render();
        }

        public static string RenderizarForm(ConfiguracaoVisaVBV configuracaoVisaVBV, string numeroOrdem, decimal preco, string campoLivre, string imagePath)
        {
            Form form = MontarFormBasico(configuracaoVisaVBV, numeroOrdem, preco, imagePath);

            // The free field is added only in this overload, after the link control.
            form.AddControl(new InputHidden("free", campoLivre));
            return form.Render();
        }
    }
}
