/*
 * Turns a decimal amount into REDECARD's zero-padded digit strings: ten digits for the payment
 * form, and fifteen digits plus a point before the last two for capture confirmation.
 */
using System;
using System.Collections.Generic;
using System.Globalization;

namespace APIPelnorixGateway.REDECARD
{
    internal sealed class UtilidadesREDECARD
    {
        public static string FormataMoedaParaFormREDECARD(decimal currency)
        {
            return FormataMoeda(currency, 10);
        }

        public static string FormataMoedaParaConfirmacaoREDECARD(decimal currency)
        {
            string valor = FormataMoeda(currency, 15);

            valor = valor.Insert(valor.Length - 2, ".");

            return valor;
        }

        /// <summary>
        /// Example: 12.5 prints as "12.5" or "12,5", contains the separator, is rewritten as
        /// "12.50", stripped to "1250" and padded to "0000001250" for width ten.
        /// </summary>
        private static string FormataMoeda(decimal currency, int tamanhoCampo)
        {
            string valor = currency.ToString();

            if (valor.Contains(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
            {
                valor = currency.ToString("0.00");
            }

            valor = valor.Replace(",", "").Replace(".", "");
            if (valor.Length < tamanhoCampo)
            {
                for (int i = valor.Length; i < tamanhoCampo; i++)
                {
                    valor = "0" + valor;
                }
            }

            return valor;
        }
    }
}
