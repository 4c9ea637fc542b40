namespace APIPelnorixGateway.AMEX
{
    public class HTMLHelperAMEX
    {
        private static HTMLHelper.Form MontarFormBasico(ConfiguracaoAMEX configuracaoAmex, int quantidadeParcelas, string numeroOrdem, decimal preco)
        {
            HTMLHelper.Form form = new APIPelnorixGateway.HTMLHelper.Form(Configuracao.URLCOMPONENTEPELNORIX, "POST", "frmAmex");
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("identificacao", configuracaoAmex.Identificacao));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("ambiente", configuracaoAmex.Ambiente.ToString()));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("modulo", Modulos.AMEX));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("operacao", "Pagamento"));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("parcelas", quantidadeParcelas.ToString()));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("MerchTxnRef", numeroOrdem));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("valor", UtilidadesAMEX.FormatarPreco(preco)));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("Locale", "pt_BR"));
            form.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("PaymentPlan", configuracaoAmex.TipoParcelamento.ToString()));
            return form;
        }	

		/// <summary>
		/// Renderiza um form para acesso aos gráficos para pagamento pela AMEX.
		/// </summary>
		/// <param name="ConfiguracaoAMEX">Configuração referente ao Estabelecimento, deverá ser informado pelo caller</param>
		/// <param name="Preco">Preço do Produto no padrão ddddcc, dddd = DigitsBeforeDecimalPoint, cc = Cents</param>
        public static string RenderizarForm(ConfiguracaoAMEX configuracaoAmex, int quantidadeParcelas, string numeroOrdem, decimal preco)
        {
            return MontarFormBasico(configuracaoAmex, quantidadeParcelas, numeroOrdem, preco).Render();
		}

        /// <summary>
        /// Renderiza um form para acesso aos gráficos para pagamento pela AMEX com a imagem do meio de pagamento e o campo livre.
        /// </summary>
        /// <param name="ConfiguracaoAMEX">Configuração referente ao Estabelecimento, deverá ser informado pelo caller</param>
        /// <param name="Preco">Preço do Produto no padrão ddddcc, dddd = DigitsBeforeDecimalPoint, cc = Cents</param>
        public static string RenderizarForm(ConfiguracaoAMEX configuracaoAmex, int quantidadeParcelas, string numeroOrdem, decimal preco, string imagePath, string campoLivre)
        {
            HTMLHelper.Form htmlForm = MontarFormBasico(configuracaoAmex, quantidadeParcelas, numeroOrdem, preco);

            htmlForm.AddControl(new APIPelnorixGateway.HTMLHelper.PaymentMethodImage("imgAmex", imagePath,null,null));
            htmlForm.AddControl(new APIPelnorixGateway.HTMLHelper.InputHidden("OrderInfo", campoLivre));

            return htmlForm.Render();
        }
	}
}
