Imports System.Web

Namespace Passwordstate
    Public Module Common
        ''' <summary>Returns the style element that gives the class BaseColor the session's colour as its background.</summary>
        Public Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">.BaseColor { background-color: " & HttpContext.Current.Session("BaseColor") & "; }</style>"
        End Function
    End Module
End Namespace
