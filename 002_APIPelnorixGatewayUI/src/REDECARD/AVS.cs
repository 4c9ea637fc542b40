/*
 * Two option values, SIM or NAO, under the REDECARD namespace.
 */
namespace APIPelnorixGatewayUI.REDECARD {
    public enum AVS {
        SIM, NAO
    }
}
