/*
 * Three origin types for a REDECARD capture, each identified only by the two-digit code its
 * ToString returns. TransacaoOrigem exposes one shared instance of each and cannot itself be
 * instantiated.
 */
namespace APIPelnorixGateway.REDECARD
{
    public sealed class AVISTA : ITransacaoOrigem
    {
        public override string ToString()
        {
            return "04";
        }
    }

    public sealed class COMJUROS : ITransacaoOrigem
    {
        public override string ToString()
        {
            return "06";
        }
    }

    public sealed class SEMJUROS : ITransacaoOrigem
    {
        public override string ToString()
        {
            return "08";
        }
    }

    public sealed class TransacaoOrigem
    {
        private TransacaoOrigem() { }

        public static ITransacaoOrigem AVISTA = new AVISTA();
        public static ITransacaoOrigem COMJUROS = new COMJUROS();
        public static ITransacaoOrigem SEMJUROS = new SEMJUROS();
    }
}
