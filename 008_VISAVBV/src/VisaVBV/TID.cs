/*
 * Builds a transaction identifier by joining five characters of the affiliation, the year's last
 * digit, the three-digit day of year, a seven-character time and the configured payment form and
 * installment count.
 */
using System;

namespace VisaVBV
{
    class TID
    {
        public static String GerarTid(VISAVBV.ConfiguracaoVisaVBV configuracaoVisaVBV)
        {
            return FormataAfiliacaoVisa(configuracaoVisaVBV.Afiliacao) + RecuperaUltimoDigitoDoAno() + RecuperaDataJuliana() + RecuperaHorarioFormatoVisa(DateTime.Now) + configuracaoVisaVBV.FormaPagamento + configuracaoVisaVBV.QuantidadeParcelas;
        }

        static private String RecuperaDataJuliana()
        {
            // Pads to three digits, so day 5 becomes "005".
            return DateTime.Today.DayOfYear.ToString().PadLeft(3, '0');
        }

        static private String RecuperaHorarioFormatoVisa(DateTime dateTime)
        {
            string horas = dateTime.Hour.ToString();
            string minutos = dateTime.Minute.ToString();
            string segundos = dateTime.Second.ToString();
            if (horas.Length == 1)
                horas = "0" + horas;
            if (minutos.Length == 1)
                minutos = "0" + minutos;
            if (segundos.Length == 1)
                segundos = "0" + segundos;
            // 9:05:03 becomes "0905030", with a trailing zero appended.
            return horas + minutos + segundos + "0";
        }

        static private String FormataAfiliacaoVisa(String afiliacao)
        {
            // Takes indexes 4 to 8, so the affiliation needs at least nine characters or Substring
            // throws.
            return afiliacao.Substring(4, 5);
        }

        static private String RecuperaUltimoDigitoDoAno()
        {
            // For a four-digit year, index 3 is the final digit.
            return DateTime.Now.Year.ToString().Substring(3);
        }
    }
}
