/*
 * Builds a transaction id from a fixed 16-character prefix followed by the payment form and
 * installment count strings. The prefix is 5 affiliation characters, the last digit of the year, a
 * 3-digit day of year, and hhmmss plus one digit of tenths of a second. All time parts come from a
 * single DateTime.Now reading, so they describe the same instant.
 */
using System;

namespace VISAVBV
{
    internal class TID
    {
        public static string GerarTid(ConfiguracaoVisaVBV configuracaoVisaVBV)
        {
            DateTime agora = DateTime.Now;

            return FormataAfiliacaoVisa(configuracaoVisaVBV.Afiliacao) +

                   RecuperaUltimoDigitoDoAno(agora) +

                   RecuperaDataJuliana(agora) +

                   RecuperaHorarioFormatoVisa(agora) +

                   configuracaoVisaVBV.FormaPagamento + configuracaoVisaVBV.QuantidadeParcelas;
        }

        /// <summary>
        /// Counts 1 January as day 1 and pads to three digits. For 1 February, AddDays(1) gives 2
        /// February, minus 1 January is 32 days, so the result is "032"; 1 January gives "001".
        /// </summary>
        public static string RecuperaDataJuliana(DateTime date)
        {


            DateTime primeiroDiaDoAno = new DateTime(date.Year, 1, 1);

            string dayOfYear = (date.Date.AddDays(1) - primeiroDiaDoAno).Days.ToString();

            for (int i = dayOfYear.Length; i < 3; i++)
                dayOfYear = "0" + dayOfYear;

            return dayOfYear;
        }

        public static string RecuperaHorarioFormatoVisa(DateTime dateTime)
        {
            string hour = dateTime.Hour.ToString();
            string minute = dateTime.Minute.ToString();
            string second = dateTime.Second.ToString();

            if (hour.Length == 1) hour = "0" + hour;
            if (minute.Length == 1) minute = "0" + minute;
            if (second.Length == 1) second = "0" + second;

            // The last digit is whole tenths of a second. For example 09:05:07 with 357 ms gives
            // "090507" plus "3", that is "0905073".
            return hour + minute + second + (dateTime.Millisecond / 100);
        }

        /// <summary>
        /// Takes characters 4 through 8. A value shorter than 9 characters throws
        /// ArgumentOutOfRangeException, and null throws NullReferenceException.
        /// </summary>
        public static string FormataAfiliacaoVisa(string afiliacao)
        {
            return afiliacao.Substring(4, 5);
        }

        /// <summary>
        /// Substring(3) keeps the last digit only for a four-digit year.
        /// </summary>
        public static string RecuperaUltimoDigitoDoAno(DateTime date)
        {
            return date.Year.ToString().Substring(3);
        }

        /// <summary>
        /// Returns 1 January of the current year plus days; days = 0 gives 1 January itself.
        /// </summary>
        public static DateTime DaysSinceThisYear(int days)
        {
            DateTime date = DateTime.Now;
            date = new DateTime(date.Year, 1, 1);
            return date.AddDays(days);
        }
    }
}
