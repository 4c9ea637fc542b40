/*
 * Shared test and production environment instances passed to gateway configurations.
 */
namespace APIPelnorixGateway
{
	public sealed class AMBIENTE
	{
		private AMBIENTE() {}

		public static IAmbiente TESTE = new Teste();
		public static IAmbiente PRODUCAO = new Producao();
	}
}
