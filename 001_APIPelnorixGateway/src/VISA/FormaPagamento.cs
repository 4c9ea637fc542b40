namespace APIPelnorixGateway.VISA
{
    /// <summary>
    /// Forma de pagamento (VISA)
    /// </summary>
    public enum FormaPagamento
    {
        /// <summary>
        /// Crédito à vista.
        /// </summary>
        CreditoaVista = 1,

        /// <summary>
        /// Parcelado Loja.
        /// </summary>
        ParceladoLoja = 2,

        /// <summary>
        /// Parcelado Administradora (Loja financiando).
        /// </summary>
        ParcAdministradora = 3
    }
}
