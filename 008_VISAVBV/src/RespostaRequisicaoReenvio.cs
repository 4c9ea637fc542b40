/*
 * Holds the nine fields parsed from the reenvio reply by ObterResultadoReenvio. Each is a raw
 * string, empty when its tag was absent. RealizarRequisicaoCaptura reads NumeroTransacao and
 * CampoLivre from it to build the capture request.
 */
namespace VISAVBV
{
    public class RespostaRequisicaoReenvio
    {
        private string _codigoretornotransacao;
        /// <summary>
        /// Sent back as tid in the capture request.
        /// </summary>
        private string _numeroTransacao;
        /// <summary>
        /// Sent back as free in the capture request.
        /// </summary>
        private string _campoLivre;
        private string _ars;
        private string _codigoAutorizacao;
        private string _numeroOrdem;
        /// <summary>
        /// Parsed from the "price" tag of the reply.
        /// </summary>
        private string _totalTransacao;
        /// <summary>
        /// Parsed from the "pan" tag of the reply.
        /// </summary>
        private string _hashCartao;
        /// <summary>
        /// Parsed from the "bank" tag of the reply.
        /// </summary>
        private string _codigoBanco;

        public string Codigoretornotransacao
        {
            get { return _codigoretornotransacao; }
            set { _codigoretornotransacao = value; }
        }

        public string NumeroTransacao
        {
            get { return _numeroTransacao; }
            set { _numeroTransacao = value; }
        }

        public string CampoLivre
        {
            get { return _campoLivre; }
            set { _campoLivre = value; }
        }

        public string Ars
        {
            get { return _ars; }
            set { _ars = value; }
        }

        public string CodigoAutorizacao
        {
            get { return _codigoAutorizacao; }
            set { _codigoAutorizacao = value; }
        }

        public string NumeroOrdem
        {
            get { return _numeroOrdem; }
            set { _numeroOrdem = value; }
        }

        public string TotalTransacao
        {
            get { return _totalTransacao; }
            set { _totalTransacao = value; }
        }

        public string HashCartao
        {
            get { return _hashCartao; }
            set { _hashCartao = value; }
        }

        public string CodigoBanco
        {
            get { return _codigoBanco; }
            set { _codigoBanco = value; }
        }

    }
}
