/*
 * Holds one VISA capture response as plain strings, with one property for each key listed in
 * RetornoCapturaQueryStringVISA. Each property reads and writes its backing field with no
 * validation or conversion, so parsing and range checks are left to the code that uses these
 * values.
 */
namespace APIPelnorixGateway.VISA.Respostas
{
    public sealed class RespostaCapturaVISA
    {
        private string _codigoRetornoTransacao;
        private string _numeroTransacao;
        private string _ars;
        private string _campoLivre;
        /// <summary>
        /// Kept as the text received; it is not converted to a number here, so empty or null stays
        /// as given.
        /// </summary>
        private string _valorCapturado;

        public string CodigoRetornoTransacao
        {
            get
            {
                return _codigoRetornoTransacao;
            }
            set
            {
                _codigoRetornoTransacao = value;
            }
        }

        public string NumeroTransacao
        {
            get
            {
                return _numeroTransacao;
            }
            set
            {
                _numeroTransacao = value;
            }
        }

        public string Ars
        {
            get
            {
                return _ars;
            }
            set
            {
                _ars = value;
            }
        }

        public string CampoLivre
        {
            get
            {
                return _campoLivre;
            }
            set
            {
                _campoLivre = value;
            }
        }

        public string ValorCapturado
        {
            get
            {
                return _valorCapturado;
            }
            set
            {
                _valorCapturado = value;
            }
        }
    }
}
