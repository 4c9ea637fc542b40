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
			//Mantem os dois digitos dos centavos
			string valorFormatado = price.ToString("0.00");

			//Elimina de uma vez por todas . e , dentro string valorFormatado
			return valorFormatado.Replace(",", "").Replace(".", "");
		}
	}
}
