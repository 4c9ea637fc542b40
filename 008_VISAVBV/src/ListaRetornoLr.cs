/*
 * Maps numeric LR return codes to Portuguese messages for the user. A static constructor fills
 * lista with RetornoLr groups in a fixed order, each holding a set of codes that share one
 * message. RecuperaMensagemPorCodigo returns the message of the last group containing the code, so
 * for codes listed twice the later, narrower group wins. VerificaSucesso checks only 0 and 11 and
 * does not consult the list. Unknown codes yield an empty string.
 */
using System.Collections.Generic;
using System.Linq;

namespace VISAVBV
{
    /// <summary>
    /// A group of LR codes that share one message.
    /// </summary>
    class RetornoLr
    {
        private List<int> chaves;
        private string mensagem;

        public List<int> Chaves
        {
            get { return chaves; }
            set { chaves = value; }
        }

        /// <summary>
        /// Changes the group after construction; because lista is public and static, the change
        /// affects every later lookup.
        /// </summary>
        public void AddChave(int chave)
        {
            chaves.Add(chave);
        }

        public string Mensagem
        {
            get { return mensagem; }
            set { mensagem = value; }
        }

        public RetornoLr(List<int> chaves, string mensagem)
        {
            // The list is copied so each group owns its codes and later changes to the caller's
            // list do not leak in. A null list makes the List copy constructor throw
            // ArgumentNullException.
            this.chaves = new List<int>(chaves);
            Mensagem = mensagem;
        }

    }

    /// <summary>
    /// Static lookup table from LR code to message.
    /// </summary>
    class ListaRetornoLr
    {
        //Se o retorno for "0" ou "11" a transação foi efetuada como sucesso
        public static List<RetornoLr> lista;

        /// <summary>
        /// Independent of lista; for example code 11 gives true even though its group's message is
        /// never looked up here.
        /// </summary>
        public static bool VerificaSucesso(int codigo)
        {
            return codigo == 0 || codigo == 11;
        }

        /// <summary>
        /// Runs once, before first use of the class. General error groups are added first and
        /// specific ones last, so the specific ones override overlapping codes.
        /// </summary>
        static ListaRetornoLr()
        {
            lista = new List<RetornoLr>();
            List<int> listInt = new List<int>();

            //Se o retorno for "0" ou "11" a transação foi efetuada como sucesso
            listInt.Add(0);
            listInt.Add(11);

            lista.Add(new RetornoLr(listInt, "Seu processo de pagamento foi finalizado com sucesso!"));


            // Codes 100 to 160 in this group also appear in the last group, whose message is the
            // one returned for them.
            listInt = new List<int>();
            listInt.Add(1);
            listInt.Add(2);
            listInt.Add(15);
            listInt.Add(19);
            listInt.Add(21);
            listInt.Add(28);
            listInt.Add(41);
            listInt.Add(43);
            listInt.Add(51);
            listInt.Add(54);
            listInt.Add(55);
            listInt.Add(57);
            listInt.Add(61);
            listInt.Add(62);
            listInt.Add(63);
            listInt.Add(65);
            listInt.Add(75);
            listInt.Add(82);
            listInt.Add(89);
            listInt.Add(91);
            listInt.Add(93);
            listInt.Add(94);
            listInt.Add(96);
            listInt.Add(98);
            listInt.Add(100);
            listInt.Add(110);
            listInt.Add(120);
            listInt.Add(130);
            listInt.Add(140);
            listInt.Add(150);
            listInt.Add(160);
            listInt.Add(180);
            listInt.Add(299);

            lista.Add(new RetornoLr(listInt, "Ocorreu um erro no processo de pagamento. Por favor, tente novamente mais tarde."));


            // Code 230 also appears in the later verification-code group, which wins for it.
            listInt = new List<int>();
            listInt.Add(3);
            listInt.Add(22);
            listInt.Add(76);
            listInt.Add(77);
            listInt.Add(81);
            listInt.Add(83);
            listInt.Add(85);
            listInt.Add(99);
            listInt.Add(170);
            listInt.Add(194);
            listInt.Add(195);
            listInt.Add(196);
            listInt.Add(197);
            listInt.Add(198);
            listInt.Add(199);
            listInt.Add(200);
            listInt.Add(201);
            listInt.Add(202);
            listInt.Add(203);
            listInt.Add(207);
            listInt.Add(208);
            listInt.Add(209);
            listInt.Add(210);
            listInt.Add(211);
            listInt.Add(212);
            listInt.Add(213);
            listInt.Add(214);
            listInt.Add(215);
            listInt.Add(216);
            listInt.Add(221);
            listInt.Add(228);
            listInt.Add(229);
            listInt.Add(230);
            listInt.Add(232);

            lista.Add(new RetornoLr(listInt, "Ocorreu um erro no processo de pagamento." +
                                             "Por favor, entre em contato com o organizador do evento" +
                                             " e informe o código LR abaixo"));



            listInt = new List<int>();
            listInt.Add(25);

            lista.Add(new RetornoLr(listInt, "Número do cartão inválido. Por favor, informe corretamente o número de seu cartão."));


            // Code 230 is in the earlier contact-organizer group too; since this group comes
            // later, code 230 returns the verification-code message.
            listInt = new List<int>();
            listInt.Add(52);
            listInt.Add(230);

            lista.Add(new RetornoLr(listInt, "Código de verificação inválido. Por favor, informe corretamente o código de verificação de" +
                                             " seu cartão."));



            listInt = new List<int>();
            listInt.Add(53);

            lista.Add(new RetornoLr(listInt, "Cartão inválido para essa operação. Verifique se a bandeira de seu cartão é Visa."));



            listInt = new List<int>();
            listInt.Add(80);

            lista.Add(new RetornoLr(listInt, "Data de validade incorreta. Por favor, informe corretamente a data de validade de seu cartão"));



            // These codes repeat ones from the second group. As the final group it always wins;
            // for example code 120 matches both groups, and LastOrDefault returns this
            // communication-failure message.
            listInt = new List<int>();
            listInt.Add(100);
            listInt.Add(110);
            listInt.Add(120);
            listInt.Add(130);
            listInt.Add(140);
            listInt.Add(150);
            listInt.Add(160);

            lista.Add(new RetornoLr(listInt, "Falha de comunicação entre Visanet e banco durante o processo de autenticação." +
                                             " Por favor, tente novamente mais tarde"));
        }

        /// <summary>
        /// Linear scan over all groups. Code 25 matches only the card-number group; a code in no
        /// group, such as 4, returns string.Empty.
        /// </summary>
        public static string RecuperaMensagemPorCodigo(int codigo)
        {
            //A última lista que contém o código é a mais específica (100 a 160, 230)
            RetornoLr retorno = lista.Where(x => x.Chaves.Exists(y => y == codigo)).LastOrDefault();
            // LastOrDefault gives null when no group holds the code.
            if (retorno != null)
                return retorno.Mensagem;
            else
                return string.Empty;
        }
    }
}
