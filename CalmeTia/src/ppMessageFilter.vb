' Passes each message's number to gMainForm.ResetTimer while the main form is visible, except
' message 275 and a fixed ignore list; every path returns False, so no message is blocked from
' normal dispatch.
Option Explicit On

Imports System.Windows.Forms

Public Class ppMessageFilter
    Implements System.Windows.Forms.IMessageFilter

    Public Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage

        If m.Msg <> 275 Then

            '       ignore these messages
            If m.Msg = 15 Or m.Msg = 512 Or m.Msg = 280 Or m.Msg = 49214 Or m.Msg = 49981 Or m.Msg = 49881 Or m.Msg = 675 Or m.Msg = 673 Or m.Msg = 32769 Or m.Msg = 1024 Or m.Msg = 49500 Or m.Msg = 49502 Then
                Return False
            End If

            '       reset timer
            If gMainForm.Visible Then
                gMainForm.ResetTimer(m.Msg)
            End If
        End If
        Return False

    End Function

End Class
