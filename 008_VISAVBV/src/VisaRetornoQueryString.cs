/*
 * Field names for the transaction id and order number of the first return.
 */
namespace VISAVBV
{
    public class VisaRetornoQueryString
    {
        public const string NUMEROTRANSACAO = "tid";
        public const string NUMEROORDEM = "orderid";
    }
}
