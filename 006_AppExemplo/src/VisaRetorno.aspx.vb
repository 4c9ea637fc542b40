' Handles the Visa return. A manager over the current HTTP context is checked for approval first,
' and if approved, the encoded response code, transaction code and response are written out.
' Capture is attempted afterward.
Imports APIPelnorixGatewayUI.VISA
Imports System.Web

Public Class VisaRetorno
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim GerenciadorVisa As New GerenciadorVISA(HttpContext.Current)

        If GerenciadorVisa.EstaAprovada Then

            Response.Write(HttpUtility.HtmlEncode(GerenciadorVisa.CodigoRespostaTransacao))
            Response.Write(HttpUtility.HtmlEncode(GerenciadorVisa.CodigoTransacao))
            Response.Write(HttpUtility.HtmlEncode(GerenciadorVisa.RespostaTransacao))

        End If

        If GerenciadorVisa.RealizarCaptura() Then
        Else
        End If

    End Sub

End Class
