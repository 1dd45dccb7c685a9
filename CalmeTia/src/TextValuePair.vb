' Pairs any value with display text; ToString returns the text, so list controls display mText.
Option Explicit On

Public Class TextValuePair

    Public mValue As Object
    Public mText As String

    Public Sub New(ByVal NewValue As Object, ByVal NewText As String)
        mValue = NewValue
        mText = NewText
    End Sub

    Public Overrides Function ToString() As String
        Return mText
    End Function

End Class
