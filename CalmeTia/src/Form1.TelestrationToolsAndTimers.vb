' Declares Form1's telestration tools window and two timers as WithEvents fields, so Handles
' clauses can bind to their events.
Imports AxCalroMex
Imports NFLMessageBox
Imports CalmeTia.NFL.Vision

Imports CalmeTia.NFL.Vision.Telestration


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private WithEvents ofrmTelestrationTools As CalmeTia.frmTelestrationTools

    Private WithEvents mTimerCheckMouse As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Unlike mTimerCheckMouse, this timer starts as Nothing until something assigns it.
    ''' </summary>
    Private WithEvents timerListenToMicrophone As System.Windows.Forms.Timer


End Class
