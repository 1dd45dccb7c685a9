Imports System.Drawing
Imports System.Windows.Forms
Imports CalmeTia
Imports Xunit

' The tablet layout's AdjustControl and RevertControl (module Global) on one control.
Partial Public Class Form1HandlerTests
    ' A control adjusted a second time takes the new location, and the revert still gives back its first one.
    <Fact>
    Public Sub AControlAdjustedTwiceTakesTheNewLocationAndRevertsToItsFirst()
        Dim globals As Type = GetType(Form1).Assembly.GetType("CalmeTia.Global")
        Dim label As New Label With {.Name = "lblAdjusted", .Location = New Point(10, 10)}
        Dim form As New Form With {.Name = "frmAdjusted"}
        form.Controls.Add(label)
        Dim font As New Font(label.Font.Name, 12)
        globals.GetMethod("AdjustControl", AnyMember).Invoke(Nothing, {label, New Point(20, 20), Size.Empty, font})
        globals.GetMethod("AdjustControl", AnyMember).Invoke(Nothing, {label, New Point(30, 30), Size.Empty, font})
        Assert.Equal(New Point(30, 30), label.Location)
        globals.GetMethod("RevertControl", AnyMember).Invoke(Nothing, {label})
        Assert.Equal(New Point(10, 10), label.Location)
    End Sub
End Class
