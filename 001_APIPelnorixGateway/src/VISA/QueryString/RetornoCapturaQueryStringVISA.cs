namespace APIPelnorixGateway.VISA.QueryString
{
    public sealed class RetornoCapturaQueryStringVISA
    {
        /// <summary>
        /// Codigo de Retorno transacao
        /// </summary>
        public const string CODIGORETORNOTRANSACAO = "lr";
        /// <summary>
        /// Numero TransacaoRetornado do request de transacao via VISA
        /// </summary>
        public const string NUMEROTRANSACAO = "tid";
        /// <summary>
        /// Caso a transacao ja tenha um valor capturado caso esse valor seja maior que zero o request ja retorna esse valor.
        /// </summary>
        public const string VALORCAPTURADO = "cap";
        /// <summary>
        /// Aquisitantu authentication response, tipo AuthenticationResponseMD conforme seus tipos de retorno.
        /// </summary>
        public const string ARS = "ars";
        /// <summary>
        /// Campo livre que pode ser utilizado para incluir informacoes sobre a transacao
        /// </summary>
        public const string CAMPOLIVRE = "free";
    }
}
