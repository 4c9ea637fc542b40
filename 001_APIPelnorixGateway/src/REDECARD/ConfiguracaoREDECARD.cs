/*
 * Holds the Redecard settings. HTMLHelperREDECARD reads Identificacao and Ambiente's ToString()
 * into the form's hidden fields. All three values are mutable after construction.
 */
namespace APIPelnorixGateway.REDECARD
{
    /// <summary>
    /// Classe que armazena dados de configurações as mais imporetantes
    /// referentes ao REDECARD
    /// </summary>
    public sealed class ConfiguracaoREDECARD
    {
        #region Campos privados
        private IAmbiente _ambiente;
        private string _identificacao;
        private string filiacao;
        #endregion

        #region Propriedades públicas

        /// <summary>
        /// Sent as the 'ambiente' field through its ToString() text.
        /// </summary>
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

        public string Filiacao
        {
            set { filiacao = value; }
            get { return filiacao; }
        }
        #endregion

        #region Construtor

        public ConfiguracaoREDECARD(IAmbiente ambiente, string identificacao, string filiacao)
        {
            Ambiente = ambiente;
            Identificacao = identificacao;
            // Assigning the field directly has the same effect as going through the Filiacao
            // setter.
            this.filiacao = filiacao;
        }
        #endregion
    }
}
