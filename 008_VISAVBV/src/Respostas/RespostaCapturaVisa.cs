/*
 * Plain holder for capture results: return code, transaction id, ars, free field and captured
 * value. Each is a string with no conversion or validation. The fields correspond to the lr, tid,
 * ars, free and cap tags named in VisaRetornoCapturaQueryString.
 */
namespace VISAVBV.Respostas
{
    public class RespostaCapturaVisa
    {
        private string codigoRetornoTransacao;
        private string numeroTransacao;
        private string ars;
        private string campoLivre;
        private string valorCapturado;

        public string CodigoRetornoTransacao
        {
            get { return codigoRetornoTransacao; }
            set { codigoRetornoTransacao = value; }
        }

        public string NumeroTransacao
        {
            get { return numeroTransacao; }
            set { numeroTransacao = value; }
        }

        public string Ars
        {
            get { return ars; }
            set { ars = value; }
        }

        public string CampoLivre
        {
            get { return campoLivre; }
            set { campoLivre = value; }
        }

        public string ValorCapturado
        {
            get { return valorCapturado; }
            set { valorCapturado = value; }
        }

    }
}
