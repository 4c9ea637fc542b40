using System;

namespace APIPelnorixGateway.AMEX
{
	/// <summary>
	/// Summary description for Utilidades.
	/// </summary>
	public class UtilidadesAMEX
	{
		public static string FormatarPreco(decimal price)
		{
			string valorFormatado = price.ToString();

			//Caso o valor passado contenha uma virgula concatenando os centavos,
			//apaga os centavos para adicionar 00 no fim da concatenacao
			if (valorFormatado.Contains(","))
				valorFormatado = valorFormatado.Remove(valorFormatado.IndexOf(","));

			//Elimina de uma vez por todas . e , dentro string valorFormatado
			//Por fim concatena os dois 00s para centavos
			return valorFormatado.Replace(",", "").Replace(".", "") + "00";
		}
	}
}
