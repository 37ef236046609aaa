' Stand-in for the commercial control library Telerik.Web.UI, which no registry serves here:
' only what loggedout.aspx and its designer file use.
Imports System.Web.UI

''' <summary>Holds and renders what the markup puts in it, code blocks included.</summary>
Public Class RadCodeBlock
    Inherits Control
End Class

''' <summary>Emits the AJAX client scripts that call the page's pageLoad().</summary>
Public Class RadScriptManager
    Inherits ScriptManager
End Class

<Flags>
Public Enum WindowBehaviors
    Resize = 1
    Move = 2
End Enum

''' <summary>Settings of pop-up windows; nothing here opens one, so it renders nothing.</summary>
Public Class RadWindowManager
    Inherits Control
    Public Property Skin As String
    Public Property VisibleStatusbar As Boolean
    Public Property Modal As Boolean
    Public Property Behaviors As WindowBehaviors
    Public Property VisibleTitlebar As Boolean
    Public Property ReloadOnShow As Boolean
    Public Property DestroyOnClose As Boolean
    Public Property ShowContentDuringLoad As Boolean
    Public Property KeepInScreenBounds As Boolean
End Class
