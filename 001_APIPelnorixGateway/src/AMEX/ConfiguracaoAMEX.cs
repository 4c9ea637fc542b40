/*
 * Holds one merchant's AMEX settings: environment, identification and installment type.
 * HTMLHelperAMEX writes their ToString values into the payment form's ambiente, identificacao and
 * PaymentPlan hidden fields.
 */
namespace APIPelnorixGateway.AMEX
{
	public sealed class ConfiguracaoAMEX
	{
		private IAmbiente _ambiente;
		private string _identificacao;
		private ITipoParcelamento _tipoParcelamento;

		public IAmbiente Ambiente
		{
			get
			{
				return _ambiente;
			}
			set
			{
				_ambiente = value;
			}
		}

		public string Identificacao
		{
			get
			{
				return _identificacao;
			}
			set
			{
				_identificacao = value;
			}
		}

		public ITipoParcelamento TipoParcelamento
		{
			get
			{
				return _tipoParcelamento;
			}
			set
			{
				_tipoParcelamento = value;
			}
		}

		/// <summary>
		/// Values are stored without checks, so a null ambiente or tipoParcelamento fails only
		/// later, when the form is built.
		/// </summary>
		public ConfiguracaoAMEX(IAmbiente ambiente, string identificacao, ITipoParcelamento tipoParcelamento)
		{
			this.Ambiente = ambiente;
			this.Identificacao = identificacao;
			this.TipoParcelamento = tipoParcelamento;
		}
	}
}
