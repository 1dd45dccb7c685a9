''' <summary>
''' A named player command from Actions.xml: FuncName is the PlaySelectorControl method that
''' runs it, and FuncParam its single argument (0 for none).
''' </summary>
Public Class Action

    Public Sub New(Name As String, FuncName As String, FuncParam As Double)
        Me.Name = Name
        Me.FuncName = FuncName
        Me.FuncParam = FuncParam
    End Sub

    Public Property Name As String
    Public Property FuncName As String
    Public Property FuncParam As Double

End Class
