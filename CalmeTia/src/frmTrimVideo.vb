' Holds the designer-declared controls and the editing state of a video trimming form that
' implements ISubscriber. The Dispose override releases the designer component container before
' the base form tears itself down.
Imports CalmeTia.Constants
Imports AxCalroMex
Imports CalmeTia.ucVideoEdit
Imports System.Drawing.Imaging
Imports CalmeTia.Models

Imports NLog
Imports CrystalDecisions.CrystalReports.Engine.UnknownResourceFormatException
Imports CalmeTia.frmClipPlayer
Imports SYRITRA.Telestration
Imports SYRITRA.Telestration.Tools
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmTrimVideo
    Inherits System.Windows.Forms.Form
    Implements ISubscriber

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the components throws.
        Try
            ' Components are released only on explicit disposal, not from the finalizer, and the
            ' container stays Nothing when the designer created no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents NflGroupBox1 As NFLGroupBox
    Friend WithEvents lblArrow As Label
    Friend WithEvents lblLine As Label
    Friend WithEvents lblX As Label
    Friend WithEvents lblEllipse As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtDurationTelestration As SYRITRATextBox
    Friend WithEvents btnClearTelestration As Button
    Friend WithEvents btnUpdateTelestration As Button
    Friend WithEvents cMnuTelestration As ContextMenuStrip
    Friend WithEvents mnuDelTelestration As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents toolJumpToPosition As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator

    Friend mVideoClip As JalnoTra.VideoClip
    Friend mFileRelPath As String
    Friend mInitMarkIn As Integer
    Friend mInitMarkOut As Integer
    ''' <summary>
    ''' These Boolean flags start as False, so a new form begins with no marks changed and no
    ''' unsaved data.
    ''' </summary>
    Friend mMarkInChanged As Boolean
    Friend mMarkOutChanged As Boolean
    Private mUnsavedData As Boolean
    Private mfrmSaveEditVideoClip As frmSaveEditVideoClip

    Private mcurTool As frmTelestrationTools.TelestrationTool

    ''' <summary>
    ''' Stays Nothing until a label is selected, so code reading it must allow for Nothing.
    ''' </summary>
    Dim curSelectedLabel As Label

    Dim curSelectedTool As PictureBox

    Dim bXBOX360ShoulderDown As Boolean

End Class
