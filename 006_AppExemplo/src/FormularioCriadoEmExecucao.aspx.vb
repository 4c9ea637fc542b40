' Builds three card payment forms at run time, one each for Redecard, Amex and Visa. Each form is
' created from this page and an amount formatted by that card's utility class. The rendered HTML
' of each form is written straight into the response, with line breaks between them.
Imports APIPelnorixGatewayUI.AMEX
Imports APIPelnorixGatewayUI.REDECARD
Imports APIPelnorixGatewayUI.VISA

Partial Public Class FormularioCriadoEmExecucao
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '--------------------------------

        Dim FormularioRedeCard As New RedeCard(Me, Bandeira.MASTERCARD, "001", RedecardUtilidades.FormataMoedaParaForm(1))

        ' Writing during Page_Load puts this markup ahead of the page's own rendered output.
        Me.Response.Write(FormularioRedeCard.RenderizarFormulario)

        Me.Response.Write("<br>")

        '--------------------------------

        Dim FormularioAmex As New Amex(Me, AmexUtilidades.FormatarPreco(New Decimal(100)), "001")

        Me.Response.Write(FormularioAmex.RenderizarFormulario)

        Me.Response.Write("<br>")

        '--------------------------------

        Dim FormularioVisa As New Visa(Me, VisaUtilidades.FormatarValor(New Decimal(100)), VisaUtilidades.FormatarValorCampoFormatado(New Decimal(100)), "02", "CPF: 123.456.789-00")

        Me.Response.Write(FormularioVisa.RenderizarFormulario)

        '--------------------------------

    End Sub

End Class
