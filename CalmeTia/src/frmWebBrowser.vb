''' <summary>
''' Declares the class with an empty body, adding no members or event handlers.
''' </summary>
Public Class frmWebBrowser
End Class
