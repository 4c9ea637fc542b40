' Handles the Amex return request. A manager built from the current HTTP context attempts capture,
' and only if the transaction is approved are the invoice number, amount, free field and message
' shown in labels, HTML-encoded.
Imports APIPelnorixGatewayUI.AMEX
Imports System.Web

Public Class AmexRetorno
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim GerenciadorAmex As New GerenciadorAmex(HttpContext.Current)

        If GerenciadorAmex.RealizarCaptura() Then

        Else

        End If

        If GerenciadorAmex.EstaAprovada Then
            ' Each value is appended with &=, so any text already in the label stays in front of
            ' it.
            lblNumeroDaFatura.Text &= HttpUtility.HtmlEncode(GerenciadorAmex.NumeroDaFatura)
            lblMontante.Text &= HttpUtility.HtmlEncode(GerenciadorAmex.Montante)
            lblCampoLivre.Text &= HttpUtility.HtmlEncode(GerenciadorAmex.CampoLivre)
            lblMensagem.Text &= HttpUtility.HtmlEncode(GerenciadorAmex.MensagemRetorno)
        End If

    End Sub

End Class
