/*
 * Site languages for VISA: Portuguese, English or Spanish, valued 0 to 2.
 */
namespace APIPelnorixGatewayUI.VISA {
    public enum IdiomaDoSite
    {
        Portugues, Ingles, Espanhol
    }
}
