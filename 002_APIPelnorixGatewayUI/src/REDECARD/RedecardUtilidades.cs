/*
 * Writes amounts as digit-only cents, padded with zeros to a field width. It also reads values out
 * of the free field, where pairs are joined by '_' and each key is split from its value by '-'.
 */
using System;
using System.Globalization;
using System.Web;
using System.Web.UI;

namespace APIPelnorixGatewayUI.REDECARD
{
    public sealed class RedecardUtilidades
    {

        /// <summary>
        /// Formata o parâmetro Currency para a requisição do Form HTML e Transação
        /// </summary>
        /// <param name="currency"></param>
        /// <returns></returns>
        public static string FormataMoedaParaForm(decimal currency)
        {
            return FormataMoeda(currency, 10);
        }

        internal static string FormataMoedaParaConfirmacao(decimal currency)
        {
            string valor = FormataMoeda(currency, 3);
            // Width 3 guarantees at least one digit before the inserted point: 0.05m gives "005"
            // and then "0.05", and 12.50m gives "1250" and then "12.50".
            valor = valor.Insert(valor.Length - 2, ".");
            return valor;
        }

        internal static string FormataMoeda(decimal currency, int tamanhoCampo)
        {
            string currencyAux = currency.ToString();

            // A decimal with no fractional digits keeps its plain digits: at width 10, 15m becomes
            // "0000000015" while 15.00m becomes "0000001500".
            if (currencyAux.Contains(NumberFormatInfo.CurrentInfo.NumberDecimalSeparator))
            {
                currencyAux = currency.ToString("0.00");
            }

            currencyAux = currencyAux.Replace(",", "").Replace(".", "");

            // Longer values are returned whole and never cut to the width.
            if (currencyAux.Length < tamanhoCampo)
            {
                for (int i = currencyAux.Length; i < tamanhoCampo; i++)
                    currencyAux = "0" + currencyAux;
            }

            return currencyAux;
        }

        public static string PesquisarQueryString(string queryString, string chave)
        {
            string valor = null;
            if (queryString.Length > 0)
            {
                // This presence check is case-sensitive, while the key match below ignores case.
                // For "V-10.50_O-02_P-3" and "P" the result is "3".
                if (queryString.Contains(chave))
                {
                    for (int i = 0; i < queryString.Split('_').Length; i++)
                    {
                        string buffer = queryString.Split('_')[i];
                        string chaveBuffer = buffer.Split('-')[0];
                        string valorBuffer = buffer.Contains("-") ? buffer.Split('-')[1] : null;

                        if (chaveBuffer.ToLower() == chave.ToLower())
                            return valorBuffer;
                    }
                }
            }
            return valor;
        }

    }
}
