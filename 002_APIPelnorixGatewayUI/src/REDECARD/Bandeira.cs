/*
 * Card brands selectable under REDECARD: DINERS or MASTERCARD, valued 0 and 1.
 */
namespace APIPelnorixGatewayUI.REDECARD {
    public enum Bandeira {
        DINERS,
        MASTERCARD
    }
}
