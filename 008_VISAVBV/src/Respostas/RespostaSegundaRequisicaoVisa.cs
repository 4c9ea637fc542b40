/*
 * Plain string holder for the ten fields of the second return. They correspond one-to-one to the
 * names in VisaSegundoRetornoQueryString, including the authentication type. Values are stored as
 * given, with no parsing or validation.
 */
namespace VISAVBV.Respostas
{
    public class RespostaSegundaRequisicaoVisa
    {
        private string numeroTransacao;
        /// <summary>
        /// The lr code. ListaRetornoLr.VerificaSucesso and RecuperaMensagemPorCodigo take an int,
        /// so callers must parse this string before using them.
        /// </summary>
        private string codigoRetornoTransacao;
        /// <summary>
        /// Corresponds to the "arp" tag.
        /// </summary>
        private string codigoAutorizacao;
        private string ars;
        private string numeroOrdem;
        private string campoLivre;
        /// <summary>
        /// Corresponds to the "price" tag.
        /// </summary>
        private string totalTransacao;
        /// <summary>
        /// Corresponds to the "authenttype" tag.
        /// </summary>
        private string tipoAutenticacao;
        /// <summary>
        /// Corresponds to the "pan" tag.
        /// </summary>
        private string hashCartao;
        private string codigoBanco;

        public string NumeroTransacao
        {
            get { return numeroTransacao; }
            set { numeroTransacao = value; }
        }

        public string CodigoRetornoTransacao
        {
            get { return codigoRetornoTransacao; }
            set { codigoRetornoTransacao = value; }
        }

        public string CodigoAutorizacao
        {
            get { return codigoAutorizacao; }
            set { codigoAutorizacao = value; }
        }

        public string Ars
        {
            get { return ars; }
            set { ars = value; }
        }

        public string NumeroOrdem
        {
            get { return numeroOrdem; }
            set { numeroOrdem = value; }
        }

        public string CampoLivre
        {
            get { return campoLivre; }
            set { campoLivre = value; }
        }

        public string TotalTransacao
        {
            get { return totalTransacao; }
            set { totalTransacao = value; }
        }

        public string TipoAutenticacao
        {
            get { return tipoAutenticacao; }
            set { tipoAutenticacao = value; }
        }

        public string HashCartao
        {
            get { return hashCartao; }
            set { hashCartao = value; }
        }

        public string CodigoBanco
        {
            get { return codigoBanco; }
            set { codigoBanco = value; }
        }
    }
}
