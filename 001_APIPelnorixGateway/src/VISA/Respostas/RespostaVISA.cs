namespace APIPelnorixGateway.VISA.Respostas
{
    /// <summary>
    /// Classe responsavel por encapsular o retorno da transacao
    /// </summary>
    public class RespostaVISA
    {
        private string numeroTransacao;
        private string numeroOrdem;

        /// <summary>
        /// Numero TransacaoRetornado do request de transacao via VISA
        /// </summary>
        public string NumeroTransacao
        {
            get
            {
                return numeroTransacao;
            }
            set
            {
                numeroTransacao = value;
            }
        }

        /// <summary>
        /// Numero da ORdem Retornado através do metodo Request do HttpContext
        /// </summary>
        public string NumeroOrdem
        {
            get
            {
                return numeroOrdem;
            }
            set
            {
                numeroOrdem = value;
            }
        }
    }
}
