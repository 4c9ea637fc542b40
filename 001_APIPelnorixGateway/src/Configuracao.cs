namespace APIPelnorixGateway
{
    /// <summary>
    /// Classe utilizada para manter as configurações de componente do gateway de pagamento.
    /// </summary>
    internal sealed class Configuracao
    {
        public static string URLCOMPONENTEPELNORIX
        {
            get { return System.Configuration.ConfigurationManager.AppSettings["URLComponentePelnorix"] ?? "https://comercio.pelnorix.com.br/comercio.comp"; }
        }

        private Configuracao() { }
    }
}
