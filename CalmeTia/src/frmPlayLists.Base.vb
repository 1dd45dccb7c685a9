Imports CalmeTia.Models
Imports CalmeTia.ViewModels
Imports CalmeTia.Services
Imports Telerik.WinControls

Imports System.Drawing.Printing
Imports System.Net.Mail
Imports Newtonsoft.Json
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Xml.Serialization
Imports System.Web

Imports System.Reflection.Emit

Partial Public Class frmPlayLists
    Inherits VisionDialogFormBase
    Implements ISubscriber


End Class
