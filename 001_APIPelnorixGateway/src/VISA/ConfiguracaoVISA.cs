/*
 * Holds the VISA settings used by GerenciadorRequisicaoVISA and TID. The requests send
 * Identificacao and Ambiente, the Retorno request sends UrlRetornoVisa, and TID builds transaction
 * ids from Afiliacao and FormaPagamento. Setters only store the value, with no checks.
 */
namespace APIPelnorixGateway.VISA
{
    /// <summary>
    /// Classe utilizada para configurar os atributos de uma integração com VISA Virtual/3-D
    /// </summary>
    public sealed class ConfiguracaoVISA
    {

        #region Campos provados
        /// <summary>
        /// TID.GerarTid writes Convert.ToInt32 of this value into the transaction id.
        /// </summary>
        private FormaPagamento _formaPagamento;
        /// <summary>
        /// Sent as 'URLRetornoVisa' in the Retorno request.
        /// </summary>
        private string _urlRetornoVisa;
        /// <summary>
        /// TID.FormataAfiliacaoVisa takes Substring(4, 5) of this value. A value shorter than nine
        /// characters therefore makes GerarTid throw ArgumentOutOfRangeException, and a null value
        /// throws NullReferenceException.
        /// </summary>
        private string _afiliacao;
        private IAmbiente _ambiente;
        private string _identificacao;
        #endregion

        #region Propriedades

        public FormaPagamento FormaPagamento
        {
            set { _formaPagamento = value; }
            get { return _formaPagamento; }
        }

        public string UrlRetornoVisa
        {
            set
            {
                _urlRetornoVisa = value;
            }
            get { return _urlRetornoVisa; }
        }

        

        public string Afiliacao
        {
            set{_afiliacao = value;}
            get{return _afiliacao;}
        }

        public IAmbiente Ambiente
        {
            set { _ambiente = value; }
            get { return _ambiente; }
        }

        public string Identificacao
        {
            set { _identificacao = value; }
            get { return _identificacao; }
        }
        #endregion

        #region Construtor

        /// <summary>
        /// Construtor da classe ConfiguracaoVISA
        /// </summary>
        /// <param name="afiliacao"></param>
        /// <param name="formaPagamento"></param>
        /// <param name="ambiente"></param>
        /// <param name="identificacao"></param>
        /// <param name="urlRetornoVisa"></param>
        public ConfiguracaoVISA(string afiliacao, FormaPagamento formaPagamento, IAmbiente ambiente, string identificacao,string urlRetornoVisa)
        {
            FormaPagamento = formaPagamento;            
            UrlRetornoVisa = urlRetornoVisa;
            Afiliacao = afiliacao;
            Ambiente = ambiente;
            Identificacao = identificacao;

            UrlRetornoVisa = urlRetornoVisa;
        }

        #endregion
    }
}
