/*
 * Translates one-character gateway status codes into Portuguese messages for display. It also
 * formats Amex amounts by handing them to the shared cents formatter in Utilidades.
 */
using System;
using System.Security.Cryptography;
using System.Web.UI;
using APIPelnorixGatewayUI.Nucleo;


namespace APIPelnorixGatewayUI.AMEX
{
    /// <summary>
    /// Holds only static helpers, so nothing here keeps state between calls.
    /// </summary>
    public sealed class AmexUtilidades
    {

        /// <summary>
        /// Each case is an exact, case-sensitive match on a single character. "0" is the only
        /// success code, the digits "1" to "9" are failures, and the letters and "?" cover aborted,
        /// pending, security and verification outcomes.
        /// </summary>
        internal static string PegaStatusTransacao(string status)
        {

            // A null or unlisted status, such as lowercase "a", matches no case and falls through
            // to "Indefinido" without throwing.
            switch (status)
            {
                case "0":
                    return "Transação finalizada com Sucesso";
                case "1":
                    return "Erro desconhecido";
                case "2":
                    return "Transação recusada pelo Banco";
                case "3":
                    return "Nenhuma resposta do banco";
                case "4":
                    return "Cartão Expirado";
                case "5":
                    return "Saldo Insuficientes";
                case "6":
                    return "Erro ao comunicar-se com o banco, tente mais tarde";
                case "7":
                    return "Payment Server System Error";
                case "8":
                    return "Tipo Da Transação não suportado";
                case "9":
                    return "Transação recusado pelo banco (não contate o banco)";
                case "A":
                    return "Transação Abortada";
                case "C":
                    return "Transação Cancelada";
                case "D":
                    return "A transação aguardando processamento pelo Banco";
                case "F":
                    return "O VISA 3D Secure negou a autorização";
                case "I":
                    return "A verificação do código de segurança do cartão falhou";
                case "L":
                    return "Shopping Transaction Locked (Please try the transaction again later)";
                case "N":
                    return "Seu cartão não é registrado no VISA 3D Secure";
                case "P":
                    return "A transação foi recebida pelo gerenciador do pagamento e está sendo processada";
                case "R":
                    return "A transação não foi processada - limite de tentativas excedido";
                case "T":
                    return "A Verificação do Endereço Falhou";
                case "U":
                    return "O Código de Segurança do Cartão Falhou";
                case "V":
                    return "O código da verificação do endereço e de segurança do cartão falhou";
                case "?":
                    return "O status da transação é desconhecido";

            }
            return "Indefinido";
        }

        /// <summary>
        /// Formata o parâmetro Currency para o Request da transação Amex
        /// </summary>
        /// <param name="price"></param>
        /// <returns></returns>
        public static string FormatarPreco(decimal price)
        {
            // Yields whole cents with no separator: 12.5m becomes "12.50" under "0.00" and then
            // "1250", whether the culture's decimal mark is a comma or a dot.
            return Utilidades.FormatarValorMoedaParaFormulario(price);
        }
    }
}
