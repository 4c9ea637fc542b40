namespace APIPelnorixGateway.REDECARD
{
    /// <summary>
    /// Tipo de transação origem para Redecard.
    /// </summary>
    public interface ITransacaoOrigem
    {
        string ToString();
    }
}
