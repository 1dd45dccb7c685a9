<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class VisionDialogFormBase
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.rlblLine1 = New Telerik.WinControls.UI.RadLabel()
        Me.rbtnClose = New Telerik.WinControls.UI.RadButton()
        Me.rlblDialogTitle = New Telerik.WinControls.UI.RadLabel()
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rlblLine1
        '
        Me.rlblLine1.AutoSize = False
        Me.rlblLine1.BorderVisible = True
        Me.rlblLine1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.rlblLine1.Location = New System.Drawing.Point(0, 40)
        Me.rlblLine1.Name = "rlblLine1"
        Me.rlblLine1.Size = New System.Drawing.Size(382, 2)
        Me.rlblLine1.TabIndex = 18
        '
        'rbtnClose
        '
        Me.rbtnClose.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.rbtnClose.Font = New System.Drawing.Font("Verdana", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtnClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.rbtnClose.Location = New System.Drawing.Point(337, 6)
        Me.rbtnClose.Name = "rbtnClose"
        Me.rbtnClose.Size = New System.Drawing.Size(30, 27)
        Me.rbtnClose.TabIndex = 19
        Me.rbtnClose.Text = "×"
        CType(Me.rbtnClose.GetChildAt(0), Telerik.WinControls.UI.RadButtonElement).Text = "×"
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).GradientStyle = Telerik.WinControls.GradientStyles.Solid
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).BackColor = System.Drawing.Color.White
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(0), Telerik.WinControls.Primitives.FillPrimitive).SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.None
        CType(Me.rbtnClose.GetChildAt(0).GetChildAt(2), Telerik.WinControls.Primitives.BorderPrimitive).Visibility = Telerik.WinControls.ElementVisibility.Hidden
        '
        'rlblDialogTitle
        '
        Me.rlblDialogTitle.Font = New System.Drawing.Font("Lato", 14.25!, System.Drawing.FontStyle.Bold)
        Me.rlblDialogTitle.Location = New System.Drawing.Point(12, 6)
        Me.rlblDialogTitle.Name = "rlblDialogTitle"
        Me.rlblDialogTitle.Size = New System.Drawing.Size(110, 27)
        Me.rlblDialogTitle.TabIndex = 23
        Me.rlblDialogTitle.Text = "Dialog Title"
        '
        'VisionDialogFormBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(382, 387)
        Me.Controls.Add(Me.rlblDialogTitle)
        Me.Controls.Add(Me.rlblLine1)
        Me.Controls.Add(Me.rbtnClose)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VisionDialogFormBase"
        Me.Text = "VisionDialogFormBase"
        CType(Me.rlblLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rbtnClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rlblDialogTitle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Protected WithEvents rlblLine1 As Telerik.WinControls.UI.RadLabel
    Protected WithEvents rlblDialogTitle As Telerik.WinControls.UI.RadLabel
    Protected WithEvents rbtnClose As Telerik.WinControls.UI.RadButton
End Class
