namespace APIPelnorixGateway.VISA.QueryString
{
    /// <summary>
    /// Queryst do retorno da requisicao HTTP
    /// </summary>
    public sealed class RetornoQueryStringVISA
    {
        /// <summary>
        /// NumeroTracao da transacao
        /// </summary>
        public const string NUMEROTRANSACAO = "tid";
        /// <summary>
        /// NumeroOrdem que identifica a transacao que o lojista utilizou durante o envio dos dados para transacao
        /// </summary>
        public const string NUMEROORDEM = "orderid";
    }
}
