/*
 * Holds the transaction id and order number of the first return. GerenciadorRequisicaoVisa reads
 * only NumeroTransacao, sending it as the reenvio tid.
 */
namespace VISAVBV
{
    public class RespostaVisa
    {
        private string numeroTransacao;
        private string numeroOrdem;

        public string NumeroTransacao
        {
            get { return numeroTransacao; }
            set { numeroTransacao = value; }
        }

        public string NumeroOrdem
        {
            get { return numeroOrdem; }
            set { numeroOrdem = value; }
        }
    }
}
