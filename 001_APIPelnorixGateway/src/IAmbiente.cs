namespace APIPelnorixGateway
{
    /// <summary>
    /// Ambiente de execução.
    /// </summary>
    public interface IAmbiente
    {
        string ToString();
    }
}
