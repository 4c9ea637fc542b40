/*
 * Production environment, sent to the gateway as the ToString value "producao".
 */
namespace APIPelnorixGateway
{
	public sealed class Producao : IAmbiente
	{

		#region IAmbiente Members

		public override string ToString()
		{
			return "producao";
		}
		#endregion
	}
}
