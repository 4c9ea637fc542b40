/*
 * AMEX instalment types. TipoParcelamento exposes one shared instance of each. The only value each
 * type carries is its ToString text: 'PlanN' for JurosDoLojista and 'PlanAmex' for JurosDoEmissor.
 */
namespace APIPelnorixGateway.AMEX
{
    public sealed class TipoParcelamento
    {
        /// <summary>
        /// The private constructor keeps the class a holder for the two static instances.
        /// </summary>
        private TipoParcelamento() { }
        public static ITipoParcelamento JUROSDOLOJISTA = new JurosDoLojista();
        public static ITipoParcelamento JUROSDOEMISSOR = new JurosDoEmissor();
    }

    public sealed class JurosDoLojista : ITipoParcelamento
    {
        public override string ToString()
        {
            return "PlanN";
        }
    }

    public sealed class JurosDoEmissor : ITipoParcelamento
    {
        public override string ToString()
        {
            return "PlanAmex";
        }
    }
}
