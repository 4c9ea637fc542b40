/*
 * Maps VISA LR return codes to user-facing messages through a static list of code groups, built
 * once in the static constructor before first use. Lookups scan the groups in insertion order and
 * keep the last match, so a group added later overrides an earlier one for a code both contain.
 * VerificaSucesso decides success directly from 0 and 11 without consulting the list.
 */
using System.Collections.Generic;
using System.Linq;

namespace APIPelnorixGateway.VISA
{
    internal class ListaRetornoLr
    {
        /// <summary>
        /// Order matters: RecuperaMensagemPorCodigo returns the message of the last group holding a
        /// code, so reordering the Add calls below changes results for codes found in two groups.
        /// </summary>
        public static List<RetornoLr> lista = new List<RetornoLr>();

        /// <summary>
        /// Decided from the code alone; it mirrors the success group built below, so a change to
        /// one set of success codes must be made in the other.
        /// </summary>
        public static bool VerificaSucesso(int codigo)
        {
            return codigo == 0 || codigo == 11;
        }

        /// <summary>
        /// Runs once before the class is first used; the sequence of lista.Add calls sets which
        /// message wins for shared codes.
        /// </summary>
        static ListaRetornoLr()
        {
            List<int> sucesso = new List<int>();
            sucesso.Add(0);
            sucesso.Add(11);

            lista.Add(
                new RetornoLr(
                    sucesso,
                    "Seu processo de pagamento foi finalizado com sucesso!"
                    )
            );

            // Generic failures. This group also holds 100 through 160 in steps of ten, which the
            // communication group added last takes over in lookups.
            List<int> erroGenerico = new List<int>();
            erroGenerico.Add(1);
            erroGenerico.Add(2);
            erroGenerico.Add(15);
            erroGenerico.Add(19);
            erroGenerico.Add(21);
            erroGenerico.Add(28);
            erroGenerico.Add(41);
            erroGenerico.Add(43);
            erroGenerico.Add(51);
            erroGenerico.Add(54);
            erroGenerico.Add(55);
            erroGenerico.Add(57);
            erroGenerico.Add(61);
            erroGenerico.Add(62);
            erroGenerico.Add(63);
            erroGenerico.Add(65);
            erroGenerico.Add(75);
            erroGenerico.Add(82);
            erroGenerico.Add(89);
            erroGenerico.Add(91);
            erroGenerico.Add(93);
            erroGenerico.Add(94);
            erroGenerico.Add(96);
            erroGenerico.Add(98);
            erroGenerico.Add(100);
            erroGenerico.Add(110);
            erroGenerico.Add(120);
            erroGenerico.Add(130);
            erroGenerico.Add(140);
            erroGenerico.Add(150);
            erroGenerico.Add(160);
            erroGenerico.Add(180);
            erroGenerico.Add(299);

            lista.Add(
                new RetornoLr(
                    erroGenerico,
                    "Ocorreu um erro no processo de pagamento. Por favor, tente novamente mais tarde."
                    )
            );

            // Errors whose message asks the buyer to contact the organizer with the LR code. 230
            // also appears in the verification-code group added after this one, so 230 gets that
            // group's message.
            List<int> erroCritico = new List<int>();

            erroCritico.Add(3);
            erroCritico.Add(22);
            erroCritico.Add(76);
            erroCritico.Add(77);
            erroCritico.Add(81);
            erroCritico.Add(83);
            erroCritico.Add(85);
            erroCritico.Add(99);
            erroCritico.Add(170);
            erroCritico.Add(194);
            erroCritico.Add(195);
            erroCritico.Add(196);
            erroCritico.Add(197);
            erroCritico.Add(198);
            erroCritico.Add(199);
            erroCritico.Add(200);
            erroCritico.Add(201);
            erroCritico.Add(202);
            erroCritico.Add(203);
            erroCritico.Add(207);
            erroCritico.Add(208);
            erroCritico.Add(209);
            erroCritico.Add(210);
            erroCritico.Add(211);
            erroCritico.Add(212);
            erroCritico.Add(213);
            erroCritico.Add(214);
            erroCritico.Add(215);
            erroCritico.Add(216);
            erroCritico.Add(221);
            erroCritico.Add(228);
            erroCritico.Add(229);
            erroCritico.Add(230);
            erroCritico.Add(232);

            lista.Add(
                 new RetornoLr(
                     erroCritico,
                     "Ocorreu um erro no processo de pagamento.Por favor, entre em contato com o organizador do evento e informe o código LR abaixo"
                     )
             );

            List<int> erroNumeroCartao = new List<int>();
            erroNumeroCartao.Add(25);
            lista.Add(
                 new RetornoLr(
                    erroNumeroCartao,
                    "Número do cartão inválido. Por favor, informe corretamente o número de seu cartão."
                    )
            );


            List<int> erroCodigoVerificacao = new List<int>();
            erroCodigoVerificacao.Add(52);
            erroCodigoVerificacao.Add(230);
            lista.Add(
                new RetornoLr(
                    erroCodigoVerificacao,
                    "Código de verificação inválido. Por favor, informe corretamente o código de verificação de seu cartão."
                    )
            );

            List<int> erroBandeiraCartao = new List<int>();
            erroBandeiraCartao.Add(53);
            lista.Add(
                new RetornoLr(
                    erroBandeiraCartao,
                    "Cartão inválido para essa operação. Verifique se a bandeira de seu cartão é Visa."
                    )
            );

            List<int> erroDataValidade = new List<int>();
            erroDataValidade.Add(80);
            lista.Add(
                new RetornoLr(
                    erroDataValidade,
                    "Data de validade incorreta. Por favor, informe corretamente a data de validade de seu cartão"
                    )
            );


            // Added last so that 100 to 160 resolve to this message rather than the generic one.
            List<int> erroComunicacao = new List<int>();
            erroComunicacao.Add(100);
            erroComunicacao.Add(110);
            erroComunicacao.Add(120);
            erroComunicacao.Add(130);
            erroComunicacao.Add(140);
            erroComunicacao.Add(150);
            erroComunicacao.Add(160);

            lista.Add(
                new RetornoLr(
                    erroComunicacao,
                    "Falha de comunicação entre Visanet e banco durante o processo de autenticação. Por favor, tente novamente mais tarde"
                    )
            );
        }

        /// <summary>
        /// Example: 110 is in the generic and communication groups; LastOrDefault picks
        /// communication, the later one. 230 resolves to the verification-code message. A code in
        /// no group, such as 4, returns an empty string. Each call scans every group.
        /// </summary>
        public static string RecuperaMensagemPorCodigo(int codigo)
        {
            //A última lista que contém o código é a mais específica (100 a 160, 230)
            RetornoLr retorno = lista.Where(x => x.Chaves.Exists(y => y == codigo)).LastOrDefault();

            if (retorno != null)
                return retorno.Mensagem;
            return string.Empty;
        }
    }
}
