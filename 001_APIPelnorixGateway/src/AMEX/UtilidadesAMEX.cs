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
			return Utilidades.FormatarPreco(price);
		}
	}
}
