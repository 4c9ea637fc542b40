/*
 * Test environment, sent to the gateway as the ToString value "teste".
 */
namespace APIPelnorixGateway
{
	public sealed class Teste : IAmbiente
	{
		#region IAmbiente Members

		public override string ToString()
		{
			return "teste";
		}
		#endregion
	}
}
