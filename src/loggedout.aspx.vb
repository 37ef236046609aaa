' On a first, non-postback load, queries branding when needed, writes the returned styling into
' the head literal, and sets the page title.
Imports Passwordstate.Common
Imports Passwordstate.SystemSetting
Imports System.Web

Partial Public Class loggedout
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

        If Not Page.IsPostBack
            ' Branding is queried only when BaseColor is empty, and this happens before the
            ' styling call below.
            If Session("BaseColor") = "" Then QueryBrandedColors()

            litHead.Text = Environment.NewLine & ReturnCSSStyling()
                    
            If Session("PageTitle") <> "" Then
                ' The session title is HTML-encoded before use; an empty one falls back to the
                ' fixed name.
                Page.Title = HttpUtility.HtmlEncode(Session("PageTitle"))
            Else
                Page.Title = "Passwordstate"
            End If 
        End If
        
    End Sub
End Class
