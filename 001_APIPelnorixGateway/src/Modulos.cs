/*
 * Module names sent to the gateway; AMEX fills the AMEX form's modulo field.
 */
namespace APIPelnorixGateway
{
	internal sealed class Modulos
	{
		#region Campos de Valores Fixos

		public const string VISAVBV = "VISAVBV";
		public const string REDECARD = "REDECARD";
		public const string AMEX = "AMEX";

		#endregion

		private Modulos() {}
	}
}
