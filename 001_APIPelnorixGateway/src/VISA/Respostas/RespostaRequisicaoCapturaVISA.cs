/*
 * Holds a VISA capture response as plain strings: return code, transaction number, captured
 * amount, ars and the free field. Each property reads and writes its backing field directly, with
 * no conversion or validation.
 */
namespace APIPelnorixGateway.VISA.Respostas
{
    /// <summary>
    /// Resposta da requisição de captura para o VISA.
    /// </summary>
    public sealed class RespostaRequisicaoCapturaVISA
    {
        #region Atributos

        private string _codigoretornotransacao;
        private string _numerotransacao;
        private string _valorcapturado;
        private string _ars;
        private string _campolivre;

        #endregion

        #region Construtor

        /// <summary>
        /// The empty constructor leaves every field null, so the object is filled property by
        /// property and any field never set stays null.
        /// </summary>
        public RespostaRequisicaoCapturaVISA()
        {

        }

        #endregion

        #region Propriedades

        public string Codigoretornotransacao
        {
            get { return _codigoretornotransacao; }
            set { _codigoretornotransacao = value; }
        }

        public string Numerotransacao
        {
            get { return _numerotransacao; }
            set { _numerotransacao = value; }
        }

        public string Valorcapturado
        {
            get { return _valorcapturado; }
            set { _valorcapturado = value; }
        }

        public string Ars
        {
            get { return _ars; }
            set { _ars = value; }
        }

        public string Campolivre
        {
            get { return _campolivre; }
            set { _campolivre = value; }
        }

        #endregion
    }
}
