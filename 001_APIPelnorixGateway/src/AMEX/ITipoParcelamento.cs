namespace APIPelnorixGateway.AMEX
{
    /// <summary>
    /// Tipo de parcelamento para American Express.
    /// </summary>
    public interface ITipoParcelamento
    {
        string ToString();
    }
}
