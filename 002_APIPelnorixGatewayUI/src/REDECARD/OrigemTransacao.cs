/*
 * Transaction origins with explicit values: AVista 4, ComJuros 6, SemJuros 8.
 */
namespace APIPelnorixGatewayUI.REDECARD {
    public enum OrigemTransacao
    {
        AVista = 4, ComJuros = 6, SemJuros = 8
    }
}
