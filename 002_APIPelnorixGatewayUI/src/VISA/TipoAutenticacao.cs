/*
 * VISA authentication choice, Portador or Emissor, valued 0 and 1.
 */
namespace APIPelnorixGatewayUI.VISA {
    public enum TipoAutenticacao
    {
        Portador, Emissor
    }
}
