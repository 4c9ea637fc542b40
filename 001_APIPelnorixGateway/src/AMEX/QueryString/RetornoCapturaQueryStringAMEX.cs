namespace APIPelnorixGateway.AMEX.QueryString
{
	public sealed class RetornoCapturaQueryStringAMEX
	{
		/// <summary>
		/// Valor do Preco utilizado na transacao
		/// </summary>
		public const string MONTANTE = "Amount";
		/// <summary>
		/// Numero gerado pela AMEX para identificacao interna da transacao
		/// </summary>
		public const string NUMEROORDEM = "MerchTxnRef";
		/// <summary>
		/// Numero batch da transacao
		/// </summary>
		public const string NUMEROBATCH = "BatchNo";
		/// <summary>
		/// Utilizado caso o cartao utilizado seja Comerce Card, valor do limite utilizado
		/// </summary>
		public const string CARTAO = "Card";
		/// <summary>
		/// Numero do recibo
		/// </summary>
		public const string NUMERORECIBO = "ReceiptNo";
		/// <summary>
		/// Identificador do estabelecimento
		/// </summary>
		public const string IDESTABELECIMENTO = "Merchant";
		/// <summary>
		/// Indica o Authorization Id utilizado na transacao
		/// </summary>
		public const string NUMEROAUTORIZACAO = "AuthorizeId";
		/// <summary>
		/// Referencia utilizada para refundar(devolver) um valor para o cliente
		/// </summary>
		public const string NUMEROTRANSACAO = "TransactionNo";
		/// <summary>
		/// Indica se a transacao foi realizada com sucesso
		/// </summary>
		public const string CODIGORETORNOTRANSACAO = "TxnResponseCode";
		/// <summary>
		/// Indice do erro em caso da Transacao ter um retorno de erro
		/// </summary>
		public const string MENSAGEMERROTRANSACAO = "Message";
		/// <summary>
		/// Valor Capturado
		/// </summary>
		public const string VALORCAPTURADO = "CapturedAmount";
		/// <summary>
		/// Campo Pendente Captura
		/// </summary>
		public const string VALORPENDENTECAPTURA = "RefundedAmount";
	}
}
