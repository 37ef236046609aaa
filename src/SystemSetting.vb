Imports System.Web
Imports System.Web.Configuration

Namespace Passwordstate
    Public Module SystemSetting
        ''' <summary>Reads the branded colours from the site's settings into the current session.</summary>
        Public Sub QueryBrandedColors()
            HttpContext.Current.Session("BaseColor") = WebConfigurationManager.AppSettings("BaseColor")
        End Sub
    End Module
End Namespace
