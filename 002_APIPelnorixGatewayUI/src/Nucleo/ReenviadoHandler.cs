/*
 * Carries a read-only identification string, set once at construction, which is passed with the
 * sender to methods matching the handler delegate.
 */
namespace APIPelnorixGatewayUI.Nucleo
{
    public class ReenviadoArgs
    {
        string identificacao;

        public ReenviadoArgs(string identificacao)
        {
            this.identificacao = identificacao;
        }

        public string Identificacao
        {
            get { return identificacao; }
        }
    }

    public delegate void ReenviadoHandler(object myObject, ReenviadoArgs myArgs); 
}
