''' <summary>
''' Read-only help window whose only control is a docked, scrolling, multiline text box.
''' </summary>
Public Class frmHelp

End Class
