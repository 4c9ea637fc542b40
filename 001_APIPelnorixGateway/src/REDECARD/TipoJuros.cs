namespace APIPelnorixGateway.REDECARD
{
    /// <summary>
    /// Classe que trata dos tipos de juros aceitos pela componente attendant
    /// </summary>
    public sealed class JurosDoLojista:ITipoJuros 
    {
        public override string ToString()
        {
            return "0";
        }
    }

    /// <summary>
    /// Classe que trata dos tipos de juros aceitos pela componente attendant
    /// </summary>
    public sealed class JurosDoEmissor : ITipoJuros
    {
        public override string ToString()
        {
            return "1";
        }
    }

    public sealed class TipoJuros
    {
        private TipoJuros() { }
        public static ITipoJuros JurosDoLojista = new JurosDoLojista();
        public static ITipoJuros JurosDoEmissor = new JurosDoEmissor();
    }
}
