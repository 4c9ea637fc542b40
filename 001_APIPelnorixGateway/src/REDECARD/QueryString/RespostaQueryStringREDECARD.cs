namespace APIPelnorixGateway.REDECARD.QueryString
{
    public sealed class RespostaQueryStringREDECARD
    {
        /// <summary>
        /// Valor do querystring Código de autorização REDECARD que identifica a autorização da transacao, fornecida pela Autorizadora REDECARD em formato ASCII no ato da autorização da transação.
        /// Campo numérico com 6 caracteres.
        /// </summary>
        public const string CODIGOAUTORIZACAO = "NUMAUTOR";
        /// <summary>
        /// Valor do querystring Número do comprovante de Venda REDECARD,  atribuído pela REDECARD para identificar cada transação REDECARD.
        ///Campo numérico de 6 caracteres. 
        /// </summary>
        public const string COMPROVANTEVENDA = "NUMCV";
        /// <summary>
        /// Valor do querystring Número sequencial único proveniente da transacação de autorização.
        /// Campo numérico com 6 caracteres.
        /// </summary>
        public const string NUMEROSEQUENCIALUNICO = "NUMSQN";
        /// <summary>
        /// Valor do querystring Data em que foi efetuada a transação.
        /// Formato: YYYYMMDD 
        /// Exemplo: 20041205   
        /// Observação: Campo numérico com 8 caracteres. Se a data começa com zeros não precisa colocá-los .
        /// </summary>
        public const string DATATRANSACAO = "DATA";
        /// <summary>
        /// Valor do querystring Resposta devolvida pelo Sistema de Detecção de Fraude (AVS).
        /// Campo numérico de 3 caracteres.
        /// </summary>
        public const string CODIGORETORNOAVS = "RESPAVS";
        /// <summary>
        /// Valor do querystring Descrição correspondente ao CODIGORETORNOAVS
        /// Formato texto 
        /// Tamanho formato: 50 caracteres máximo .
        /// </summary>
        public const string MENSAGEMRETORNO = "MSGAVS";
        /// <summary>
        /// Valor do querystring Número do Pedido gerado pela loja.
        /// A loja opcionalmente pode enviar o pedido, este campo deve ser único
        /// Formato texto+numérico
        /// Tamanho formato: máximo 20 caracteres.
        /// </summary>
        public const string NUMEROPEDIDO = "NUMPEDIDO";
        public const string STATUS = "CODRET";
        /// <summary>
        /// Valor do querystring Número de autenticação devolvido pela Versão eletrônica 3DS
        /// Formato alfanuméricos
        /// Tamanho formato: máximo 14 caracteres.
        /// </summary>
        public const string NUMEROAUTENTICACAO = "NUMAUTENT";
        /// <summary>
        /// Valor do querystring Mensagem da Transação Retornada pelo Sistema de autorização da Rede.
        /// Formato texto 
        /// Tamanho formato: 35 caracteres máximo .
        /// </summary>
        public const string MENSAGEMRETORNOTRANSACAO = "MSGRET";
        /// <summary>
        /// Valor do querystring Campo livre com  qualquer informação enviada no momento da transacao inicial
        /// </summary>
        public const string CAMPOLIVRE = "PAX1";
    }
}
