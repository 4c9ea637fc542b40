using System;

namespace APIPelnorixGateway.VISA
{
    /// <summary>
    /// Gera uma TID, ou seja um número que identifica a transação na VISA
    /// </summary>
    internal class TID
    {
        public static string GerarTid(ConfiguracaoVISA configuracaoVisaVBV, int quantidadeParcelas)
        {
            string quantidadeParcelasComTresDigitos = quantidadeParcelas.ToString();

            for (int k = quantidadeParcelasComTresDigitos.Length; k < 3; k++)
                quantidadeParcelasComTresDigitos = "0" + quantidadeParcelasComTresDigitos;

            DateTime agora = DateTime.Now;

            return FormataAfiliacaoVisa(configuracaoVisaVBV.Afiliacao) +    //5 dig.
                   RecuperaUltimoDigitoDoAno(agora) +                       //somatoria de 1 + 
                   RecuperaDataJuliana(agora) +                             //3 + 
                   RecuperaHorarioFormatoVisa(agora) +                      //7 + 
                   Convert.ToInt32(configuracaoVisaVBV.FormaPagamento) +    //1 + 
                   quantidadeParcelasComTresDigitos;                        //3 = 20 digitos
        }

        /// <summary>
        /// Recupera a data juliana
        /// </summary>
        /// <param name="date"></param>
        /// <returns></returns>
        public static string RecuperaDataJuliana(DateTime date)
        {
            //Primeiro dia do ano da data informada
            DateTime primeiroDiaDoAno = new DateTime(date.Year, 1, 1);

            //Dias decorridos desde o primeiro dia do ano
            string diaJuliano = (date.Date.AddDays(1) - primeiroDiaDoAno).Days.ToString();

            for (int k = diaJuliano.Length; k < 3; k++)
                diaJuliano = "0" + diaJuliano;

            return diaJuliano;
            
        }

        /// <summary>
        /// Método que recupera o Horário caso formatado em formato exigido pela VISA.
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static string RecuperaHorarioFormatoVisa(DateTime dateTime)
        {
            //Recupero horário
            string hora = dateTime.Hour.ToString();

            //Recupero minuto
            string minutos = dateTime.Minute.ToString();

            //Recupero segundo
            string segundo = dateTime.Second.ToString();

            //Adiciono um 0 a esquerda em caso de quantidade de dígitos igual a 1
            if (hora.Length == 1)
                hora = "0" + hora;

            if (minutos.Length == 1)
                minutos = "0" + minutos;

            if (segundo.Length == 1)
                segundo = "0" + segundo;

            return hora + minutos + segundo + dateTime.Millisecond / 100;

        }

        /// <summary>
        /// Método que recupera a afiliação formatando a mesma na forma exigida pela visa
        /// </summary>
        /// <param name="afiliacao"></param>
        /// <returns></returns>
        public static string FormataAfiliacaoVisa(string afiliacao)
        {
            return afiliacao.Substring(4, 5);
        }

        /// <summary>
        /// Método que recupera o último digito do ano
        /// </summary>
        /// <param name="date"></param>
        /// <returns></returns>
        public static string RecuperaUltimoDigitoDoAno(DateTime date)
        {
            string ano = date.Year.ToString();
            return ano.Substring(3);
        }

        /// <summary>
        /// Retorna a data de acordo com o número de dias passados e o ano corrente.
        /// </summary>
        /// <param name="days"></param>
        /// <returns></returns>
        public static DateTime DaysSinceThisYear(int days)
        {
            DateTime dt = DateTime.Now;

            dt = new DateTime(dt.Year, 1, 1);

            return dt.AddDays(days);
        }
    }
}
