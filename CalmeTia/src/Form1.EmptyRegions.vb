Partial Public Class Form1
    Inherits Form


#Region "Menu Items"
#End Region

#Region "Controls"

#End Region


End Class
