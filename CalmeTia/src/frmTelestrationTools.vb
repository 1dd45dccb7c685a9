' A Windows Forms palette where the user picks a telestration drawing tool, a color and a pen
' width, and switches the top and bottom text sizes on mCalroMex on or off. Each choice is written
' to mTelestration, passed to mPresentationMode through its Changed... methods, copied into a
' global (gTelestrationTool, gTelestrationColor or gTelestrationSize) and saved to User.config
' with InsertConfigValue. The owner must assign mTelestration before Load runs, and
' mPresentationMode and mCalroMex before any handler fires, because none of them is null-checked.
' The selection is held in three fields at once: curSelectedTool, curSelectedLabel and curTool.
' ClearAllTools and ClearAllLabels reset the visuals, and the hover handlers reuse ClearAllTools
' so the selected tool keeps its border. Clearing, exiting and user-initiated closing are raised
' as events for the owner to act on.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel.Design

Public Class frmTelestrationTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Pointer to the mTelestration object so it's able to be accessed throughout the object.
    ''' </summary>
    Friend mTelestration As SYRITRA.Telestration.Telestration
    ''' <summary>
    ''' Every tool, color and width change made here is reported to this object through
    ''' ChangedTelestrationTool, ChangedTelestrationColor or ChangedTelestrationWidth, always before
    ''' mTelestration itself is updated.
    ''' </summary>
    Friend mPresentationMode As PresentationMode

    ''' <summary>
    ''' Boolean variable to know whether or not the Shutdown Event is processing.
    ''' </summary>
    Friend ShutDown As Boolean

    ''' <summary>
    ''' The currently selected tool in the telestration toolbox.
    ''' </summary>
    Private curSelectedTool As PictureBox

    ''' <summary>
    ''' Backing field for curTool. Load and each click handler keep it in step with curSelectedTool
    ''' and curSelectedLabel.
    ''' </summary>
    Private mcurTool As TelestrationTool

    ''' <summary>
    ''' The label to the right of the currently selected tool in the telestration toolbox.
    ''' </summary>
    Private curSelectedLabel As Label

    ''' <summary>
    ''' Enumeration of all telestration tools available.
    ''' </summary>
    Public Enum TelestrationTool
        Pencil
        Arrow
        Line
        Ellipse
        Rectangle
        Spotlight
        Text
        X
    End Enum

    ''' <summary>
    ''' Plain accessor with no side effects. Setting curTool from outside does not move the
    ''' highlighted border, change label styles or change mTelestration.Flag.
    ''' </summary>
    Public Property curTool As TelestrationTool
        Get
            Return mcurTool
        End Get
        Set(value As TelestrationTool)
            mcurTool = value
        End Set
    End Property


    ''' <summary>
    ''' Color dialog used to pick the telestration color.
    ''' </summary>
    Private mMyColorDialog As System.Windows.Forms.ColorDialog = New System.Windows.Forms.ColorDialog

    ''' <summary>
    ''' Array to hold all of the picture boxes.
    ''' </summary>
    Private arrPicTools As ArrayList = New ArrayList

    ''' <summary>
    ''' Pointer to the CalroMex.
    ''' </summary>
    Friend mCalroMex As AxCalroMex.AxCalroMexAx

    ''' <summary>
    ''' The size of the top text.
    ''' </summary>
    Friend mTopSize As Integer

    ''' <summary>
    ''' The size of the bottom text.
    ''' </summary>
    Friend mBottomSize As Integer

    ''' <summary>
    ''' Whenever the telestration is cleared.
    ''' </summary>
    Public Event ClearTelestration()

    ''' <summary>
    ''' Whenever the telestration is turned off.
    ''' </summary>
    Public Event ExitTelestrationMode()


    ''' <summary>
    ''' A user close is turned into a request to leave telestration mode. The form itself is kept
    ''' alive so its state and the fields assigned by the owner survive.
    ''' </summary>
    Private Sub frmTelestrationTools_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            RaiseEvent ExitTelestrationMode()
            ' Cancelling only on UserClosing still lets closes for other reasons, such as
            ' application exit or a close by the owner, go through.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Restores the saved tool, color and width into both the controls and mTelestration. It then
    ''' highlights whichever tool mTelestration.Flag names, so the palette matches the presentation
    ''' window.
    ''' </summary>
    Private Sub frmTelestrationTools_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' In old-UI mode the form and its children take the system control styling before any
        ' selection highlight is applied.
        If gOldUI Then
            Me.BackColor = SystemColors.Control
            SetOldUIChildren(Me.Controls)
        End If

        'Select Pencil tool
        picPencilTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblPencil.Font = New Font(lblPencil.Font, FontStyle.Bold)
        lblPencil.ForeColor = Color.Black

        ' Pencil is the default selection, so the three selection fields are never Nothing when
        ' the later branches or click handlers read curSelectedLabel.
        curSelectedTool = picPencilTool
        curSelectedLabel = lblPencil
        curTool = TelestrationTool.Pencil

        'Set sub and global variables
        mTelestration.Flag = gTelestrationTool
        ' The color is taken from the global, not from the dialog, and the swatch panel mirrors it
        ' so the panel always shows the active color.
        mTelestration.Color = gTelestrationColor
        panelColorPicker.BackColor = gTelestrationColor

        'Width/size of the telestration objects
        drpSize.Items.AddRange({1, 2, 3, 4, 5, 6, 7, 8, 9, 10})

        ' The stored size is tested as a string. If it is not among the listed sizes, the item
        ' found for "5" is selected instead.
        If drpSize.Items.Contains(gTelestrationSize.ToString) Then
            drpSize.SelectedItem = drpSize.Items(drpSize.FindString(gTelestrationSize.ToString))
        Else
            drpSize.SelectedItem = drpSize.Items(drpSize.FindString("5"))
        End If
        ' The pen width is parsed from the selected item's text, for example "5" becomes 5.0.
        mTelestration.PenWidth = CSng(drpSize.SelectedItem.Text)

        'Add tools to array
        arrPicTools.Add(picPencilTool)
        ' The list must be filled before the ClearAllTools call below, because ClearAllTools only
        ' touches boxes in this list. The pencil border set earlier survives that call because
        ' pencil is still curSelectedTool.
        arrPicTools.Add(picArrowTool)
        arrPicTools.Add(picLineTool)
        arrPicTools.Add(picEllipseTool)
        arrPicTools.Add(picRectangleTool)
        arrPicTools.Add(picXTool)
        arrPicTools.Add(picSpotlightTool)

        'Clear all of the visible tools' borders and fonts
        ClearAllTools()
        ' This removes the bold just put on lblPencil, so the branch below alone decides which
        ' label ends up bold. If Flag matches no branch, no label is bold, while pencil stays
        ' selected with its border.
        ClearAllLabels()

        'Whichever tool is currently selected in the presentation mode window should be the current selected tool.
        If mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Arrow Then
            ' Each branch borders its tool, bolds its label and points all three selection fields
            ' at that tool.
            picArrowTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblArrow.Font = New Font(lblArrow.Font, FontStyle.Bold)
            lblArrow.ForeColor = Color.Black
            curSelectedTool = picArrowTool
            curSelectedLabel = lblArrow
            curTool = TelestrationTool.Arrow
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Ellipse Then
            picEllipseTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblEllipse.Font = New Font(lblEllipse.Font, FontStyle.Bold)
            lblEllipse.ForeColor = Color.Black
            curSelectedTool = picEllipseTool
            curSelectedLabel = lblEllipse
            curTool = TelestrationTool.Ellipse
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Line Then
            picLineTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblLine.Font = New Font(lblLine.Font, FontStyle.Bold)
            lblLine.ForeColor = Color.Black
            curSelectedTool = picLineTool
            curSelectedLabel = lblLine
            curTool = TelestrationTool.Line
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.PEN Then
            picPencilTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblPencil.Font = New Font(lblPencil.Font, FontStyle.Bold)
            lblPencil.ForeColor = Color.Black
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.RECT Then
            picRectangleTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblRectangle.Font = New Font(lblRectangle.Font, FontStyle.Bold)
            lblRectangle.ForeColor = Color.Black
            curSelectedTool = picRectangleTool
            curSelectedLabel = lblRectangle
            curTool = TelestrationTool.Rectangle
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Spotlight Then
            picSpotlightTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblSpotlight.Font = New Font(lblSpotlight.Font, FontStyle.Bold)
            lblSpotlight.ForeColor = Color.Black
            curSelectedTool = picSpotlightTool
            curSelectedLabel = lblSpotlight
            curTool = TelestrationTool.Spotlight
        ElseIf mTelestration.Flag = SYRITRA.Telestration.DrawFlags.X Then
            picXTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

            lblX.Font = New Font(lblX.Font, FontStyle.Bold)
            lblX.ForeColor = Color.Black
            curSelectedTool = picXTool
            curSelectedLabel = lblX
            curTool = TelestrationTool.X
        End If
        ' Drops the pencil's border from above when another tool was selected.
        ClearAllTools()

        ' With KeyPreview on, the form gets key events before the focused control does.
        Me.KeyPreview = True
    End Sub

    ''' <summary>
    ''' Selects the pencil. The pattern is shared by all six tool handlers: update the selection
    ''' fields, reset the visuals, highlight the new tool, then push the flag to mTelestration,
    ''' mPresentationMode and the global, and save it.
    ''' </summary>
    Private Sub picPencilTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPencilTool.Click
        ' Drops the bold from the label that was selected until now.
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        ' The selection must be updated before ClearAllTools. That method spares only
        ' curSelectedTool, so updating afterwards would leave the old tool's border in place.
        curSelectedTool = picPencilTool
        curSelectedLabel = lblPencil
        curTool = TelestrationTool.Pencil

        ClearAllTools()
        ClearAllLabels()

        'Pencil Tool
        picPencilTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblPencil.Font = New Font(lblPencil.Font, FontStyle.Bold)
        lblPencil.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.PEN
        ' The presentation window is told about the new flag so its drawing tool matches this
        ' palette.
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        ' The global takes the same flag value. It is saved as its integer value, for example a
        ' flag of 3 is written as "3", and Load later assigns gTelestrationTool straight back to
        ' mTelestration.Flag.
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

    ''' <summary>
    ''' Same sequence as the pencil handler, but selecting DrawFlags.Line.
    ''' </summary>
    Private Sub picLineTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLineTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picLineTool
        curSelectedLabel = lblLine
        curTool = TelestrationTool.Line

        ClearAllTools()
        ClearAllLabels()

        'Line Tool
        picLineTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblLine.Font = New Font(lblLine.Font, FontStyle.Bold)
        lblLine.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Line
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

    ''' <summary>
    ''' Same sequence as the pencil handler, but selecting DrawFlags.Arrow.
    ''' </summary>
    Private Sub picArrowTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picArrowTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picArrowTool
        curSelectedLabel = lblArrow
        curTool = TelestrationTool.Arrow

        ClearAllTools()
        ClearAllLabels()

        'Arrow Tool
        picArrowTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblArrow.Font = New Font(lblArrow.Font, FontStyle.Bold)
        lblArrow.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Arrow
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

    ''' <summary>
    ''' Same sequence as the pencil handler, but selecting DrawFlags.Ellipse.
    ''' </summary>
    Private Sub picEllipseTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picEllipseTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picEllipseTool
        curSelectedLabel = lblEllipse
        curTool = TelestrationTool.Ellipse

        ClearAllTools()
        ClearAllLabels()

        'Ellipse Tool
        picEllipseTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblEllipse.Font = New Font(lblEllipse.Font, FontStyle.Bold)
        lblEllipse.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Ellipse
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

    ''' <summary>
    ''' Same sequence as the pencil handler, but selecting DrawFlags.RECT.
    ''' </summary>
    Private Sub picRectangleTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRectangleTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picRectangleTool
        curSelectedLabel = lblRectangle
        curTool = TelestrationTool.Rectangle

        ClearAllTools()
        ClearAllLabels()

        'Rectangle Tool
        picRectangleTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblRectangle.Font = New Font(lblRectangle.Font, FontStyle.Bold)
        lblRectangle.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.RECT
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

    ''' <summary>
    ''' Same sequence as the pencil handler, but selecting DrawFlags.Spotlight.
    ''' </summary>
    Private Sub picSpotlightTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSpotlightTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picSpotlightTool
        curSelectedLabel = lblSpotlight
        curTool = TelestrationTool.Spotlight

        ClearAllTools()
        ClearAllLabels()

        picSpotlightTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblSpotlight.Font = New Font(lblSpotlight.Font, FontStyle.Bold)
        lblSpotlight.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.Spotlight
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

    ''' <summary>
    ''' Same sequence as the pencil handler, but selecting DrawFlags.X.
    ''' </summary>
    Private Sub picXTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picXTool.Click
        curSelectedLabel.Font = New Font(curSelectedLabel.Font, FontStyle.Regular)
        curSelectedTool = picXTool
        curSelectedLabel = lblX
        curTool = TelestrationTool.X

        ClearAllTools()
        ClearAllLabels()

        'X Tool
        picXTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle

        lblX.Font = New Font(lblX.Font, FontStyle.Bold)
        lblX.ForeColor = Color.Black

        mTelestration.Flag = SYRITRA.Telestration.DrawFlags.X
        mPresentationMode.ChangedTelestrationTool(mTelestration.Flag)
        gTelestrationTool = mTelestration.Flag

        'Save settings
        InsertConfigValue("TelestrationTool", CStr(CInt(gTelestrationTool)), "User.config", "")
    End Sub

#Region "Mouse Enters/Leaves"

    ''' <summary>
    ''' Hover highlight. ClearAllTools first removes any other hover border, while keeping the
    ''' selected tool's, and then the hovered box gets a border.
    ''' </summary>
    Private Sub picPencilTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picPencilTool.MouseEnter
        ClearAllTools()
        picPencilTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    ''' <summary>
    ''' Leaving the box, whether by mouse or by drag, removes the hover border. If the box is the
    ''' selected tool, ClearAllTools skips it and its border stays.
    ''' </summary>
    Private Sub picPencilTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picPencilTool.MouseLeave, picPencilTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picLineTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picLineTool.MouseEnter
        ClearAllTools()
        picLineTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub picLineTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picLineTool.MouseLeave, picLineTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picArrowTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picArrowTool.MouseEnter
        ClearAllTools()
        picArrowTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub picArrowTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picArrowTool.MouseLeave, picArrowTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picEllipseTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picEllipseTool.MouseEnter
        ClearAllTools()
        picEllipseTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub picEllipseTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picEllipseTool.MouseLeave, picEllipseTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picRectangleTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picRectangleTool.MouseEnter
        ClearAllTools()
        picRectangleTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub picRectangleTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picRectangleTool.MouseLeave, picRectangleTool.DragLeave
        ClearAllTools()
    End Sub

    Private Sub picSpotlightTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picSpotlightTool.MouseEnter
        ClearAllTools()
        picSpotlightTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub picSpotlightTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picSpotlightTool.MouseLeave, picSpotlightTool.DragLeave
        ClearAllTools()
    End Sub

    ''' <summary>
    ''' The X tool's hover works like the others: at most one hovered border plus the selected
    ''' tool's border are visible at a time.
    ''' </summary>
    Private Sub picXTool_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picXTool.MouseEnter
        ClearAllTools()
        picXTool.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
    End Sub

    Private Sub picXTool_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles picXTool.MouseLeave, picXTool.DragLeave
        ClearAllTools()
    End Sub

#End Region

    ''' <summary>
    ''' Clears the borders of all telestration toolbox tools.
    ''' </summary>
    Private Sub ClearAllTools()
        ' Compares each box with curSelectedTool by reference and leaves the selected one alone.
        ' If curSelectedTool is Nothing, every box in the list loses its border.
        For Each PicBox As PictureBox In arrPicTools
            If Not PicBox.Equals(curSelectedTool) Then
                PicBox.BorderStyle = BorderStyle.None
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears the bold/color formatting of all labels to the right of telestration toolbox tools.
    ''' </summary>
    Private Sub ClearAllLabels()
        ' ForeColor is set to black both here and when a label is selected, so bold text is the
        ' only marker of the selected tool's label.
        lblPencil.Font = New Font(lblPencil.Font, FontStyle.Regular)
        lblPencil.ForeColor = Color.Black
        lblArrow.Font = New Font(lblArrow.Font, FontStyle.Regular)
        lblArrow.ForeColor = Color.Black
        lblLine.Font = New Font(lblLine.Font, FontStyle.Regular)
        lblLine.ForeColor = Color.Black
        lblEllipse.Font = New Font(lblEllipse.Font, FontStyle.Regular)
        lblEllipse.ForeColor = Color.Black
        lblRectangle.Font = New Font(lblRectangle.Font, FontStyle.Regular)
        lblRectangle.ForeColor = Color.Black
        lblX.Font = New Font(lblPencil.Font, FontStyle.Regular)
        lblX.ForeColor = Color.Black
        lblSpotlight.Font = New Font(lblPencil.Font, FontStyle.Regular)
        lblSpotlight.ForeColor = Color.Black
    End Sub

    ''' <summary>
    ''' Only raises the event. The owner of this form is expected to do the actual clearing.
    ''' </summary>
    Private Sub btnClearTelestration_Click(sender As Object, e As EventArgs) Handles btnClearTelestration.Click
        RaiseEvent ClearTelestration()
    End Sub

    ''' <summary>
    ''' Opens the color dialog preset to the current color. Only an OK result changes anything, so
    ''' Cancel leaves the telestration, the swatch and the saved setting untouched.
    ''' </summary>
    Private Sub panelColorPicker_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelColorPicker.Click

        'Open the color dialog
        mMyColorDialog.Color = mTelestration.Color
        ' FullOpen shows the custom-color section of the dialog straight away.
        mMyColorDialog.FullOpen = True

        If mMyColorDialog.ShowDialog() = DialogResult.OK Then
            ' The new color goes to the presentation window first, then to mTelestration, the
            ' swatch panel and the global, so all four hold the same color.
            mPresentationMode.ChangedTelestrationColor(mMyColorDialog.Color)
            mTelestration.Color = mMyColorDialog.Color
            panelColorPicker.BackColor = mMyColorDialog.Color
            ' The setting is saved as Color.Name. This is a named color such as "Red", or for an
            ' unnamed color an ARGB hex string such as "ff1e90ff".
            gTelestrationColor = mTelestration.Color

            'Save settings
            InsertConfigValue("TelestrationColor", mTelestration.Color.Name, "User.config", "")
        End If
    End Sub

    ''' <summary>
    ''' Applies the chosen width. The item text is parsed as a Single, for example "7" becomes 7.0,
    ''' which goes to the presentation window and mTelestration.
    ''' </summary>
    Private Sub drpSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles drpSize.SelectedIndexChanged
        mPresentationMode.ChangedTelestrationWidth(CSng(drpSize.SelectedItem.Text))
        mTelestration.PenWidth = CSng(drpSize.SelectedItem.Text)
        ' The global holds the width as a Short, so 7.0 becomes 7. The saved text is
        ' PenWidth.ToString, which gives "7".
        gTelestrationSize = CShort(mTelestration.PenWidth)

        'Save settings
        InsertConfigValue("TelestrationSize", mTelestration.PenWidth.ToString, "User.config", "")
    End Sub

    ''' <summary>
    ''' Like a user close of the window, this only raises ExitTelestrationMode and leaves the work
    ''' to the owner.
    ''' </summary>
    Private Sub btnExitTelestrationMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExitTelestrationMode.Click
        RaiseEvent ExitTelestrationMode()
    End Sub

    ''' <summary>
    ''' Wired to CheckStateChanged, so it runs whenever the checkbox state changes, whether from a
    ''' click or from code.
    ''' </summary>
    Private Sub chkShowTopBottomText_CheckedChanged(sender As Object, e As EventArgs) Handles chkShowTopBottomText.CheckStateChanged
        ' Checked puts back the sizes stored in mTopSize and mBottomSize. Unchecked sets both to 0
        ' to hide the text. The stored fields are never changed here, so if mTopSize is 40,
        ' checking again after unchecking restores 40.
        If chkShowTopBottomText.Checked Then
            'Add top and bottom text logo
            mCalroMex.TopSize = CUInt(mTopSize)
            ' CUInt throws an OverflowException for a negative value, so mTopSize and mBottomSize
            ' must be zero or more before the box is checked.
            mCalroMex.BottomSize = CUInt(mBottomSize)
        Else
            'Hide top and bottom text logo
            mCalroMex.TopSize = 0
            ' Zero hides the text without losing the configured sizes, which stay in mTopSize and
            ' mBottomSize.
            mCalroMex.BottomSize = 0
        End If
    End Sub
End Class
