/*
 * Installment interest options; AMEX sends JurosDoLojista as PlanN, else PlanAmex.
 */
namespace APIPelnorixGatewayUI.Nucleo
{
    public enum TiposParcelamento
    {
        JurosDoLojista,
        JurosDoEmissor
    }
}
