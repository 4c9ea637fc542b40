/*
 * VISA installment types numbered from 1; GerarTid embeds this value as one digit.
 */
namespace APIPelnorixGatewayUI.VISA {
    public enum TipoDeParcelamento {
        CreditoaVista = 1, ParceladoLoja, ParcAdministradora
    }
}
