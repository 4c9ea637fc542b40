/*
 * Site languages for REDECARD: Portuguese, English or Spanish, numbered 0 to 2.
 */
namespace APIPelnorixGatewayUI.REDECARD {
    public enum IdiomaDoSite
    {
        Portugues, Ingles, Espanhol
    }
}
