' Handles the Redecard return. A manager over the current HTTP context attempts capture. When the
' transaction is approved, a receipt link is shown; otherwise the HTML-encoded return message
' becomes the link text.
Imports APIPelnorixGatewayUI.REDECARD
Imports System.Web

Public Class RedecardRetorno
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim GerenciadorRedecard As New GerenciadorRedecard(HttpContext.Current)

        If GerenciadorRedecard.RealizarCaptura() Then

        Else

        End If

        If GerenciadorRedecard.EstaAprovada Then
            Me.hypComprovante.NavigateUrl = GerenciadorRedecard.UrlDoComprovante(IdiomaDoSite.Portugues, True)
            Me.hypComprovante.Visible = True
        Else
            Me.hypComprovante.Text = HttpUtility.HtmlEncode(GerenciadorRedecard.MensagemRetornoTransacao)
        End If

    End Sub

End Class
