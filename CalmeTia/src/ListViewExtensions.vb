''' <summary>
''' Helpers for WinForms controls: finding a list view column by its header text, and switching a
''' control's protected DoubleBuffered property through reflection.
''' </summary>
Module ListViewExtensions

    <Runtime.CompilerServices.Extension()>
    Friend Function GetColumnHeaderByName(columns As ListView.ColumnHeaderCollection, headerText As String) As ColumnHeader
        For Each columnHeader As ColumnHeader In columns
            ' Returns the first header whose text equals headerText, or Nothing if none matches or
            ' the collection is empty.
            If columnHeader.Text = headerText Then Return columnHeader
        Next
        Return Nothing
    End Function

    <Runtime.CompilerServices.Extension()>
    Friend Sub DoubleBuffered(ByVal control As System.Windows.Forms.Control, ByVal enable As Boolean)
        Dim doubleBufferPropertyInfo As Reflection.PropertyInfo = control.[GetType]().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        doubleBufferPropertyInfo.SetValue(control, enable, Nothing)
    End Sub

End Module
