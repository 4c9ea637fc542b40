/*
 * Tag names of the capture reply, used both to parse it and to echo capture fields.
 */
namespace VISAVBV
{

    class VisaRetornoCapturaQueryString
    {
        public const string CODIGORETORNOTRANSACAO = "lr";
        public const string NUMEROTRANSACAO = "tid";
        public const string VALORCAPTURADO = "cap";
        public const string ARS = "ars";
        public const string CAMPOLIVRE = "free";
    }

}
