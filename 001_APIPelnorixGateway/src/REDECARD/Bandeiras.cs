/*
 * Brand names that HTMLHelperREDECARD sends in the bandeira and PAX1 fields.
 */
namespace APIPelnorixGateway.REDECARD
{
    public class Bandeiras
    {
        public const string DINERS = "DINERS";
        public const string MASTERCARD = "MASTERCARD";
    }
}
