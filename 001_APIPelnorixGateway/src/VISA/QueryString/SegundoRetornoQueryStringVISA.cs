/*
 * Key names of the VISA second reply. GerenciadorRequisicaoVISA uses these constants both to parse
 * the reply text and to echo request values, so changing one affects both paths.
 */
namespace APIPelnorixGateway.VISA.QueryString
{
    public sealed class SegundoRetornoQueryStringVISA
    {
        public const string NUMEROTRANSACAO = "tid";
        public const string CODIGORETORNOTRANSACAO = "lr";
        public const string CODIGOAUTORIZACAO = "arp";
        public const string ARS = "ars";
        public const string NUMEROORDEM = "orderid";
        public const string CAMPOLIVRE = "free";
        public const string TOTALTRANSACAO = "price";
        public const string TIPOAUTENTICACAO = "authenttype";
        public const string HASHCARTAO = "pan";
        public const string CODIGOBANCO = "bank";
    }
}
