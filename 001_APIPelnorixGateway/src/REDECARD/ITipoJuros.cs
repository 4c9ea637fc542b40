namespace APIPelnorixGateway.REDECARD
{ 
    /// <summary>
    /// Tipo de juros para Redecard.
    /// </summary>
    public interface ITipoJuros
    {
        string ToString();
    }
}
