/*
 * Two site languages; the AMEX form sends Portugues as pt_BR, others as en.
 */
namespace APIPelnorixGatewayUI.Nucleo {
    public enum IdiomaDoSite {
        Portugues, Ingles
    }
}
