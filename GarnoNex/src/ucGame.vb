''' <summary>
''' Displays one Game as a compact score card. Assigning the Game property immediately refreshes the
''' score line, the clock or phase text, the back color and both club logos. ImgListClubs must be
''' assigned before Game, because the refresh looks up logos in it by club code. On load, every
''' nested control is wired to a shared click handler, so clicking anywhere on the card recolors it.
''' </summary>
Public Class ucGame
    Private mGame As Game

    Friend ImgListClubs As ImageList = Nothing
    Public Property Game() As Game
        Get
            Return mGame
        End Get
        Set(value As Game)
            mGame = value
            SetProperties()
        End Set
    End Property

    Private Sub SetProperties()
        Dim PhaseStr As String = ""
        Me.lblGame.Text = String.Format("{0} {1} @ {2} {3}", mGame.VisitorClubCode, mGame.VisitorTeamScore, mGame.HomeClubCode, mGame.HomeTeamScore)
        ' A numeric Phase means the game is in progress. Quarter 5 shows OT, and later ones count
        ' extra periods, so quarter 6 gives " - 2OT".
        If IsNumeric(mGame.Phase) Then
            Select Case mGame.ScoreQuarter
                Case 1
                    PhaseStr = " - 1st"
                Case 2
                    PhaseStr = " - 2nd"
                Case 3
                    PhaseStr = " - 3rd"
                Case 4
                    PhaseStr = " - 4th"
                Case 5
                    PhaseStr = " - OT"
                Case Is > 5
                    PhaseStr = String.Format(" - {0}OT", mGame.ScoreQuarter - 4)
                Case Else
                    PhaseStr = ""
            End Select
            If mGame.ScoreClockTime <> "" Then
                ' The clock string is read as an integer, and the custom format puts a colon
                ' before the last two digits, so "534" shows as "5:34" and "34" as "0:34".
                Me.lblClock.Text = String.Format("{0}{1}", Convert.ToInt32(mGame.ScoreClockTime).ToString("0:00"), PhaseStr)
            Else
                Me.lblClock.Text = ""
            End If
            Me.BackColor = gColorActive
        Else
            Select Case mGame.Phase
                Case "F"
                    Me.lblClock.Text = String.Format("{0}", "Final")
                Case "f"
                    Me.lblClock.Text = String.Format("{0}", "Final-OT")
                Case "H", "h"
                    Me.lblClock.Text = "Halftime"
                    Me.BackColor = gColorActive
                Case "P", "p"
                    Me.lblClock.Text = "Pregame"
                Case Else
                    Me.lblClock.Text = String.Format("{0}", mGame.Phase)
            End Select
            ' Every non-numeric phase except halftime ends with the inactive color, while halftime
            ' keeps the active color set above.
            If mGame.Phase.ToLower <> "h" Then
                Me.BackColor = gColorInactive
            End If
        End If

        Me.pbClubHome.Image = ImgListClubs.Images(mGame.HomeClubCode)
        Me.pbClubVisitor.Image = ImgListClubs.Images(mGame.VisitorClubCode)
    End Sub

    Private Sub ucGame_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandlers(Me)
    End Sub

    Private Sub AddHandlers(ctrl As Control)
        ' The recursion reaches only controls present at load, so any added later get no click
        ' handler.
        AddHandler ctrl.Click, AddressOf ClickHandler

        For Each ct As Control In ctrl.Controls
            AddHandlers(ct)
        Next
    End Sub

    Private Sub ClickHandler(sender As Object, e As EventArgs)
        Me.BackColor = System.Drawing.Color.PaleGoldenrod
    End Sub

End Class
