/*
 * Pairs a list of LR return codes with the message shown for them. The constructor copies the
 * given list, so later changes to the caller's list do not reach this one.
 */
using System.Collections.Generic;

namespace APIPelnorixGateway.VISA
{
    internal class RetornoLr
    {
        private List<int> chaves;

        public List<int> Chaves
        {
            get { return chaves; }
            set { chaves = value; }
        }

        public void AddChave(int chave)
        {
            chaves.Add(chave);
        }

        private string mensagem;

        public string Mensagem
        {
            get { return mensagem; }
            set { mensagem = value; }
        }

        public RetornoLr(List<int> chaves, string mensagem)
        {
            this.chaves = new List<int>(chaves);
            this.Mensagem = mensagem;
        }
    }
}
