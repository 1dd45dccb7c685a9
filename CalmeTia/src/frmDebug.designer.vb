<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebug
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDebug))
        Me.chkDebugMode = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkShowWarnings = New System.Windows.Forms.CheckBox()
        Me.NflGroupBox3 = New CalmeTia.NFLGroupBox()
        Me.listWarnings = New CalmeTia.SYRITRATextBox()
        Me.NflGroupBox2 = New CalmeTia.NFLGroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblCPUSupports = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblAccelerateMPEG2 = New System.Windows.Forms.Label()
        Me.lblHardwareAcceleration = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblAccelerateH264 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.NflGroupBox1 = New CalmeTia.NFLGroupBox()
        Me.lblAudioSampleFrequency = New System.Windows.Forms.Label()
        Me.lblAudioBitRate = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblBitsPerSample = New System.Windows.Forms.Label()
        Me.lblAudioChannelCount = New System.Windows.Forms.Label()
        Me.lblAudioRenderer = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblAudioType = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New CalmeTia.NFLGroupBox()
        Me.lblContainerFormatType = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblVideoType = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblVideoRenderer = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAspect = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblCurrentFramerate = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblCurrentResolution = New System.Windows.Forms.Label()
        Me.lblPreferredDisplaySize = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.NflGroupBox3.SuspendLayout()
        Me.NflGroupBox2.SuspendLayout()
        Me.NflGroupBox1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDebugMode
        '
        Me.chkDebugMode.AutoSize = True
        Me.chkDebugMode.ForeColor = System.Drawing.Color.Black
        Me.chkDebugMode.Location = New System.Drawing.Point(12, 394)
        Me.chkDebugMode.Name = "chkDebugMode"
        Me.chkDebugMode.Size = New System.Drawing.Size(124, 17)
        Me.chkDebugMode.TabIndex = 32
        Me.chkDebugMode.Text = "Enable Debug Mode"
        Me.chkDebugMode.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(10, 414)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(398, 34)
        Me.Label1.TabIndex = 33
        Me.Label1.Text = "Enable debug mode only if necessary. Log files are written in ""My Documents"" fold" & _
    "er with naming convention of ""nfl_video_"" and ""nfl_audio_"""
        '
        'chkShowWarnings
        '
        Me.chkShowWarnings.AutoSize = True
        Me.chkShowWarnings.ForeColor = System.Drawing.Color.Black
        Me.chkShowWarnings.Location = New System.Drawing.Point(164, 394)
        Me.chkShowWarnings.Name = "chkShowWarnings"
        Me.chkShowWarnings.Size = New System.Drawing.Size(153, 17)
        Me.chkShowWarnings.TabIndex = 44
        Me.chkShowWarnings.Text = "Show Warnings on Startup"
        Me.chkShowWarnings.UseVisualStyleBackColor = True
        '
        'NflGroupBox3
        '
        Me.NflGroupBox3.Controls.Add(Me.listWarnings)
        Me.NflGroupBox3.ForeColor = System.Drawing.Color.Red
        Me.NflGroupBox3.Location = New System.Drawing.Point(11, 298)
        Me.NflGroupBox3.Name = "NflGroupBox3"
        Me.NflGroupBox3.Size = New System.Drawing.Size(626, 90)
        Me.NflGroupBox3.TabIndex = 43
        Me.NflGroupBox3.TabStop = False
        Me.NflGroupBox3.Text = "Warnings  "
        '
        'listWarnings
        '
        Me.listWarnings.BackColor = System.Drawing.Color.White
        Me.listWarnings.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.listWarnings.ForeColor = System.Drawing.Color.Black
        Me.listWarnings.Location = New System.Drawing.Point(6, 16)
        Me.listWarnings.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.listWarnings.Multiline = True
        Me.listWarnings.Name = "listWarnings"
        Me.listWarnings.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.listWarnings.Size = New System.Drawing.Size(611, 68)
        Me.listWarnings.TabIndex = 0
        '
        'NflGroupBox2
        '
        Me.NflGroupBox2.Controls.Add(Me.Label8)
        Me.NflGroupBox2.Controls.Add(Me.lblCPUSupports)
        Me.NflGroupBox2.Controls.Add(Me.Label10)
        Me.NflGroupBox2.Controls.Add(Me.lblAccelerateMPEG2)
        Me.NflGroupBox2.Controls.Add(Me.lblHardwareAcceleration)
        Me.NflGroupBox2.Controls.Add(Me.Label12)
        Me.NflGroupBox2.Controls.Add(Me.lblAccelerateH264)
        Me.NflGroupBox2.Controls.Add(Me.Label18)
        Me.NflGroupBox2.ForeColor = System.Drawing.Color.Black
        Me.NflGroupBox2.Location = New System.Drawing.Point(11, 221)
        Me.NflGroupBox2.Name = "NflGroupBox2"
        Me.NflGroupBox2.Size = New System.Drawing.Size(626, 68)
        Me.NflGroupBox2.TabIndex = 41
        Me.NflGroupBox2.TabStop = False
        Me.NflGroupBox2.Text = "Acceleration  "
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(15, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(148, 16)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "CPU Supports Acc:"
        '
        'lblCPUSupports
        '
        Me.lblCPUSupports.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCPUSupports.ForeColor = System.Drawing.Color.Black
        Me.lblCPUSupports.Location = New System.Drawing.Point(169, 21)
        Me.lblCPUSupports.Name = "lblCPUSupports"
        Me.lblCPUSupports.Size = New System.Drawing.Size(137, 16)
        Me.lblCPUSupports.TabIndex = 42
        Me.lblCPUSupports.Text = "1.0"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(15, 46)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(148, 16)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Hardware Acc Available:"
        '
        'lblAccelerateMPEG2
        '
        Me.lblAccelerateMPEG2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccelerateMPEG2.ForeColor = System.Drawing.Color.Black
        Me.lblAccelerateMPEG2.Location = New System.Drawing.Point(487, 46)
        Me.lblAccelerateMPEG2.Name = "lblAccelerateMPEG2"
        Me.lblAccelerateMPEG2.Size = New System.Drawing.Size(137, 16)
        Me.lblAccelerateMPEG2.TabIndex = 36
        Me.lblAccelerateMPEG2.Text = "1.0"
        '
        'lblHardwareAcceleration
        '
        Me.lblHardwareAcceleration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHardwareAcceleration.ForeColor = System.Drawing.Color.Black
        Me.lblHardwareAcceleration.Location = New System.Drawing.Point(169, 46)
        Me.lblHardwareAcceleration.Name = "lblHardwareAcceleration"
        Me.lblHardwareAcceleration.Size = New System.Drawing.Size(137, 16)
        Me.lblHardwareAcceleration.TabIndex = 38
        Me.lblHardwareAcceleration.Text = "1.0"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(333, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 16)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "Accelerate H.264:"
        '
        'lblAccelerateH264
        '
        Me.lblAccelerateH264.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAccelerateH264.ForeColor = System.Drawing.Color.Black
        Me.lblAccelerateH264.Location = New System.Drawing.Point(487, 21)
        Me.lblAccelerateH264.Name = "lblAccelerateH264"
        Me.lblAccelerateH264.Size = New System.Drawing.Size(137, 16)
        Me.lblAccelerateH264.TabIndex = 40
        Me.lblAccelerateH264.Text = "1.0"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(333, 46)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(148, 16)
        Me.Label18.TabIndex = 35
        Me.Label18.Text = "Accelerate MPEG-2:"
        '
        'NflGroupBox1
        '
        Me.NflGroupBox1.Controls.Add(Me.lblAudioSampleFrequency)
        Me.NflGroupBox1.Controls.Add(Me.lblAudioBitRate)
        Me.NflGroupBox1.Controls.Add(Me.Label15)
        Me.NflGroupBox1.Controls.Add(Me.Label17)
        Me.NflGroupBox1.Controls.Add(Me.lblBitsPerSample)
        Me.NflGroupBox1.Controls.Add(Me.lblAudioChannelCount)
        Me.NflGroupBox1.Controls.Add(Me.lblAudioRenderer)
        Me.NflGroupBox1.Controls.Add(Me.Label13)
        Me.NflGroupBox1.Controls.Add(Me.Label3)
        Me.NflGroupBox1.Controls.Add(Me.Label19)
        Me.NflGroupBox1.Controls.Add(Me.lblAudioType)
        Me.NflGroupBox1.Controls.Add(Me.Label23)
        Me.NflGroupBox1.ForeColor = System.Drawing.Color.Black
        Me.NflGroupBox1.Location = New System.Drawing.Point(329, 11)
        Me.NflGroupBox1.Name = "NflGroupBox1"
        Me.NflGroupBox1.Size = New System.Drawing.Size(308, 204)
        Me.NflGroupBox1.TabIndex = 34
        Me.NflGroupBox1.TabStop = False
        Me.NflGroupBox1.Text = "Audio  "
        '
        'lblAudioSampleFrequency
        '
        Me.lblAudioSampleFrequency.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudioSampleFrequency.ForeColor = System.Drawing.Color.Black
        Me.lblAudioSampleFrequency.Location = New System.Drawing.Point(169, 128)
        Me.lblAudioSampleFrequency.Name = "lblAudioSampleFrequency"
        Me.lblAudioSampleFrequency.Size = New System.Drawing.Size(133, 16)
        Me.lblAudioSampleFrequency.TabIndex = 40
        Me.lblAudioSampleFrequency.Text = "1.0"
        '
        'lblAudioBitRate
        '
        Me.lblAudioBitRate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudioBitRate.ForeColor = System.Drawing.Color.Black
        Me.lblAudioBitRate.Location = New System.Drawing.Point(169, 77)
        Me.lblAudioBitRate.Name = "lblAudioBitRate"
        Me.lblAudioBitRate.Size = New System.Drawing.Size(133, 16)
        Me.lblAudioBitRate.TabIndex = 40
        Me.lblAudioBitRate.Text = "1.0"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(15, 127)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(158, 16)
        Me.Label15.TabIndex = 39
        Me.Label15.Text = "Audio Sample Frequency:"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(15, 77)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(148, 16)
        Me.Label17.TabIndex = 39
        Me.Label17.Text = "Audio Bit Rate:"
        '
        'lblBitsPerSample
        '
        Me.lblBitsPerSample.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBitsPerSample.ForeColor = System.Drawing.Color.Black
        Me.lblBitsPerSample.Location = New System.Drawing.Point(169, 102)
        Me.lblBitsPerSample.Name = "lblBitsPerSample"
        Me.lblBitsPerSample.Size = New System.Drawing.Size(133, 16)
        Me.lblBitsPerSample.TabIndex = 38
        Me.lblBitsPerSample.Text = "1.0"
        '
        'lblAudioChannelCount
        '
        Me.lblAudioChannelCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudioChannelCount.ForeColor = System.Drawing.Color.Black
        Me.lblAudioChannelCount.Location = New System.Drawing.Point(169, 52)
        Me.lblAudioChannelCount.Name = "lblAudioChannelCount"
        Me.lblAudioChannelCount.Size = New System.Drawing.Size(133, 16)
        Me.lblAudioChannelCount.TabIndex = 38
        Me.lblAudioChannelCount.Text = "1.0"
        '
        'lblAudioRenderer
        '
        Me.lblAudioRenderer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudioRenderer.ForeColor = System.Drawing.Color.Black
        Me.lblAudioRenderer.Location = New System.Drawing.Point(169, 152)
        Me.lblAudioRenderer.Name = "lblAudioRenderer"
        Me.lblAudioRenderer.Size = New System.Drawing.Size(133, 16)
        Me.lblAudioRenderer.TabIndex = 18
        Me.lblAudioRenderer.Text = "1.0"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(15, 102)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(148, 16)
        Me.Label13.TabIndex = 37
        Me.Label13.Text = "Audio Bits Per Sample:"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(15, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Audio Renderer:"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(15, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(148, 16)
        Me.Label19.TabIndex = 37
        Me.Label19.Text = "Audio Channel Count:"
        '
        'lblAudioType
        '
        Me.lblAudioType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAudioType.ForeColor = System.Drawing.Color.Black
        Me.lblAudioType.Location = New System.Drawing.Point(169, 27)
        Me.lblAudioType.Name = "lblAudioType"
        Me.lblAudioType.Size = New System.Drawing.Size(133, 16)
        Me.lblAudioType.TabIndex = 34
        Me.lblAudioType.Text = "1.0"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(15, 27)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(148, 16)
        Me.Label23.TabIndex = 33
        Me.Label23.Text = "Audio Type:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblContainerFormatType)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lblVideoType)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblVideoRenderer)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.lblAspect)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.lblCurrentFramerate)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.lblCurrentResolution)
        Me.GroupBox1.Controls.Add(Me.lblPreferredDisplaySize)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(11, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 204)
        Me.GroupBox1.TabIndex = 31
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Video  "
        '
        'lblContainerFormatType
        '
        Me.lblContainerFormatType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContainerFormatType.ForeColor = System.Drawing.Color.Black
        Me.lblContainerFormatType.Location = New System.Drawing.Point(169, 152)
        Me.lblContainerFormatType.Name = "lblContainerFormatType"
        Me.lblContainerFormatType.Size = New System.Drawing.Size(137, 16)
        Me.lblContainerFormatType.TabIndex = 36
        Me.lblContainerFormatType.Text = "1.0"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(15, 152)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(148, 16)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Container Format Type:"
        '
        'lblVideoType
        '
        Me.lblVideoType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVideoType.ForeColor = System.Drawing.Color.Black
        Me.lblVideoType.Location = New System.Drawing.Point(169, 27)
        Me.lblVideoType.Name = "lblVideoType"
        Me.lblVideoType.Size = New System.Drawing.Size(137, 16)
        Me.lblVideoType.TabIndex = 32
        Me.lblVideoType.Text = "1.0"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(15, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(148, 16)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Video Type:"
        '
        'lblVideoRenderer
        '
        Me.lblVideoRenderer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVideoRenderer.ForeColor = System.Drawing.Color.Black
        Me.lblVideoRenderer.Location = New System.Drawing.Point(169, 177)
        Me.lblVideoRenderer.Name = "lblVideoRenderer"
        Me.lblVideoRenderer.Size = New System.Drawing.Size(137, 16)
        Me.lblVideoRenderer.TabIndex = 20
        Me.lblVideoRenderer.Text = "1.0"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(15, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(108, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Video Renderer:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(15, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(148, 16)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Video Resolution:"
        '
        'lblAspect
        '
        Me.lblAspect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAspect.ForeColor = System.Drawing.Color.Black
        Me.lblAspect.Location = New System.Drawing.Point(169, 127)
        Me.lblAspect.Name = "lblAspect"
        Me.lblAspect.Size = New System.Drawing.Size(137, 16)
        Me.lblAspect.TabIndex = 28
        Me.lblAspect.Text = "1.0"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(15, 77)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(148, 16)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Video Frame Rate:"
        '
        'lblCurrentFramerate
        '
        Me.lblCurrentFramerate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentFramerate.ForeColor = System.Drawing.Color.Black
        Me.lblCurrentFramerate.Location = New System.Drawing.Point(169, 77)
        Me.lblCurrentFramerate.Name = "lblCurrentFramerate"
        Me.lblCurrentFramerate.Size = New System.Drawing.Size(137, 16)
        Me.lblCurrentFramerate.TabIndex = 22
        Me.lblCurrentFramerate.Text = "1.0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(15, 127)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(88, 13)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Aspect Ratio :"
        '
        'lblCurrentResolution
        '
        Me.lblCurrentResolution.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentResolution.ForeColor = System.Drawing.Color.Black
        Me.lblCurrentResolution.Location = New System.Drawing.Point(169, 52)
        Me.lblCurrentResolution.Name = "lblCurrentResolution"
        Me.lblCurrentResolution.Size = New System.Drawing.Size(137, 16)
        Me.lblCurrentResolution.TabIndex = 19
        Me.lblCurrentResolution.Text = "1.0"
        '
        'lblPreferredDisplaySize
        '
        Me.lblPreferredDisplaySize.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPreferredDisplaySize.ForeColor = System.Drawing.Color.Black
        Me.lblPreferredDisplaySize.Location = New System.Drawing.Point(169, 102)
        Me.lblPreferredDisplaySize.Name = "lblPreferredDisplaySize"
        Me.lblPreferredDisplaySize.Size = New System.Drawing.Size(137, 16)
        Me.lblPreferredDisplaySize.TabIndex = 24
        Me.lblPreferredDisplaySize.Text = "1.0"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(15, 102)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Preferred Display Size:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(121, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Font = New System.Drawing.Font("Lato", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.White
        Me.btnOK.Location = New System.Drawing.Point(555, 405)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 32)
        Me.btnOK.TabIndex = 62
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'frmDebug
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(646, 452)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkShowWarnings)
        Me.Controls.Add(Me.NflGroupBox3)
        Me.Controls.Add(Me.NflGroupBox2)
        Me.Controls.Add(Me.NflGroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chkDebugMode)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDebug"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Debug"
        Me.NflGroupBox3.ResumeLayout(False)
        Me.NflGroupBox3.PerformLayout()
        Me.NflGroupBox2.ResumeLayout(False)
        Me.NflGroupBox1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVideoRenderer As System.Windows.Forms.Label
    Friend WithEvents lblAudioRenderer As System.Windows.Forms.Label
    Friend WithEvents lblCurrentResolution As System.Windows.Forms.Label
    Friend WithEvents lblCurrentFramerate As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblPreferredDisplaySize As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAspect As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As CalmeTia.NFLGroupBox
    Friend WithEvents lblContainerFormatType As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblVideoType As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkDebugMode As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblBitsPerSample As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblAudioSampleFrequency As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents NflGroupBox1 As CalmeTia.NFLGroupBox
    Friend WithEvents lblAudioBitRate As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblAudioChannelCount As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lblAudioType As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents lblAccelerateMPEG2 As System.Windows.Forms.Label
    Friend WithEvents lblAccelerateH264 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblHardwareAcceleration As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents NflGroupBox2 As CalmeTia.NFLGroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblCPUSupports As System.Windows.Forms.Label
    Friend WithEvents NflGroupBox3 As CalmeTia.NFLGroupBox
    Friend WithEvents listWarnings As CalmeTia.SYRITRATextBox
    Friend WithEvents chkShowWarnings As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
