/*
 * Two-state setting under VISA: Habilitar (0) or Desabilitar (1).
 */
namespace APIPelnorixGatewayUI.VISA {
    public enum Antipopup
    {
        Habilitar, Desabilitar
    }
}
