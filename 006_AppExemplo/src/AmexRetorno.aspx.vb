Imports APIPelnorixGatewayUI.AMEX
Imports System.Web

Public Class AmexRetorno
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim GerenciadorAmex As New GerenciadorAmex(HttpContext.Current)

        If GerenciadorAmex.RealizarCaptura() Then

        Else

        End If

        ' Details are shown only for an approved transaction. On any other outcome the labels keep
        ' their markup text unchanged.
        If GerenciadorAmex.EstaAprovada Then
            ' Each value is HTML-encoded and appended after the label's existing text.
            lblNumeroDaFatura.Text &= HttpUtility.HtmlEncode(Convert.ToString(GerenciadorAmex.NumeroDaFatura))
            lblMontante.Text &= HttpUtility.HtmlEncode(Convert.ToString(GerenciadorAmex.Montante))
            lblCampoLivre.Text &= HttpUtility.HtmlEncode(Convert.ToString(GerenciadorAmex.CampoLivre))
            lblMensagem.Text &= HttpUtility.HtmlEncode(Convert.ToString(GerenciadorAmex.MensagemRetorno))
        End If

    End Sub

End Class
