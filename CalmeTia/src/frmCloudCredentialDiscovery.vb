' Dialog that collects a cloud user name and password, prefills them from CredentialManager when
' the saved data carries this machine's name, and writes the values into the credential object the
' caller passes in. OK copies the fields to that object, sets DialogResult, and then either saves
' the credentials or deletes the saved file, depending on Remember me. HasStoredCredentials tells
' the caller that the prefill happened. Tablet mode enlarges the form by 25 percent and re-lays
' the controls with 14-point fonts.
Imports System.IO.IsolatedStorage
Imports System.Security.Cryptography
Imports System.ServiceModel.Security

Public Class frmCloudCredentialDiscovery
    ''' <summary>
    ''' Caller's object; the dialog sets UserName and Password on it, so the caller reads the values
    ''' from it after the dialog closes.
    ''' </summary>
    Private mCredential As UserNamePasswordClientCredential
    Public HasStoredCredentials As Boolean = False

    Public Sub New(ByRef credential As UserNamePasswordClientCredential, ByVal tabletMode As Boolean)

        mCredential = credential

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim cred As String() = Nothing

        ' A missing or undecryptable file leaves cred as Nothing, and the form opens empty.
        Try
            cred = CredentialManager.RetrieveCredentials()
        Catch ex As Exception

        End Try

        Dim machName = Environment.MachineName
        ' Index 3 is the machine name written by StoreCredentials; saved data from a different
        ' machine name is ignored, and the array must have at least four parts.
        If cred IsNot Nothing AndAlso cred(3) = machName Then
            txtUsername.Text = cred(0)
            txtPassword.Text = cred(1)
            chkRememberMe.Checked = True
            mCredential.UserName = cred(0)
            mCredential.Password = cred(1)
            HasStoredCredentials = True
        End If

        ' Runs after InitializeComponent, so all the controls it moves already exist.
        If tabletMode Then Call ResizeControlsForTablet()

    End Sub

    Public Sub ResizeControlsForTablet()
        ' For example, a 300x200 form becomes 375x250; setting the minimum and maximum to the same
        ' size stops the user from resizing it.
        Dim newSize = New System.Drawing.Size(Size.Width * 1.25, Size.Height * 1.25)
        MaximumSize = newSize
        MinimumSize = newSize
        Size = newSize

        ' Each control goes through an Object variable passed ByRef and is then assigned back to
        ' its field; typing it as Object lets AdjustLocalControl set Location, Font and Size by
        ' late binding.
        Dim controlToAdjust As Object = lblConnectText
        AdjustLocalControl(controlToAdjust, New Point(11, 8),
                           New Size(Me.ClientRectangle.Width - 30, 30),
                           New Font(lblUsername.Font.Name, 14, FontStyle.Regular))
        lblConnectText = controlToAdjust

        controlToAdjust = txtUsername
        AdjustLocalControl(controlToAdjust, New Point(15, 32),
                           New Size(Me.ClientRectangle.Width - 30, 30),
                           New Font(lblPassword.Font.Name, 14, FontStyle.Regular))
        txtUsername = controlToAdjust

        controlToAdjust = txtPassword
        AdjustLocalControl(controlToAdjust, New Point(15, 92),
                           New Size(Me.ClientRectangle.Width - 30, 30),
                           New Font(lblConnectText.Font.Name, 14, FontStyle.Regular))
        txtPassword = controlToAdjust

        controlToAdjust = lblUsername
        AdjustLocalControl(controlToAdjust, New Point(11, 5),
                           New Size(Me.ClientRectangle.Width - 30, 40),
                           New Font(txtUsername.Font.Name, 14, FontStyle.Regular))
        lblUsername = controlToAdjust

        controlToAdjust = lblPassword
        AdjustLocalControl(controlToAdjust, New Point(11, 65),
                           New Size(Me.ClientRectangle.Width - 30, 30),
                           New Font(txtPassword.Font.Name, 14, FontStyle.Regular))
        lblPassword = controlToAdjust

        controlToAdjust = chkRememberMe
        AdjustLocalControl(controlToAdjust, New Point(14, 134),
                           New Size(Me.ClientRectangle.Width - 30, 30),
                           New Font(chkRememberMe.Font.Name, 14, FontStyle.Regular))
        chkRememberMe = controlToAdjust

        controlToAdjust = btnOK
        ' Places the OK button 115 pixels from the right edge of the enlarged client area; at 100
        ' wide, this leaves a 15-pixel margin.
        AdjustLocalControl(controlToAdjust, New Point(Me.ClientRectangle.Width - 115, 128),
                           New Size(100, 40), New Font(btnOK.Font.Name, 14, FontStyle.Regular))
        btnOK = controlToAdjust

    End Sub

    ''' <summary>
    ''' An empty point or size leaves that property unchanged, while the font is set on every call;
    ''' any late-binding error is discarded.
    ''' </summary>
    Private Sub AdjustLocalControl(ByRef oCtrl As Object, ByVal newLoc As Point, ByVal newSize As Size,
                                   ByVal newFont As Font)
        Try
            If Not newLoc.IsEmpty Then oCtrl.Location = newLoc
            oCtrl.Font = newFont
            If Not newSize.IsEmpty Then oCtrl.Size = newSize
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Trimmed, matching the value that OK stores as the user name.
    ''' </summary>
    Public Function GetUserName() As String
        Return txtUsername.Text.Trim
    End Function

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        mCredential.UserName = txtUsername.Text.Trim
        ' The password is kept as typed, while the user name is trimmed.
        mCredential.Password = txtPassword.Text

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        ' Unchecking Remember me deletes any earlier saved file, so the next open starts empty.
        If chkRememberMe.Checked Then
            SaveCredentials()
        Else
            CredentialManager.ClearUserCredential()
        End If
    End Sub

    ''' <summary>
    ''' A failed save is discarded; the dialog still returns OK with the credential object filled
    ''' in.
    ''' </summary>
    Private Sub SaveCredentials()
        Try
            CredentialManager.StoreCredentials(mCredential.UserName, mCredential.Password)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmCloudCredentialDiscovery_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' When gOldUI is set, the form, the controls of both split panels and the three labels
        ' take the system control colour.
        If gOldUI Then
            BackColor = SystemColors.Control

            SetOldUIChildren(SplitContainer1.Panel1.Controls)
            SetOldUIChildren(SplitContainer1.Panel2.Controls)

            lblConnectText.BackColor = SystemColors.Control
            lblUsername.BackColor = SystemColors.Control
            lblPassword.BackColor = SystemColors.Control

        End If
    End Sub
End Class
