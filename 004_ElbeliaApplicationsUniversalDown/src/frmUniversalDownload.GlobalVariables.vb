Partial Public Class frmUniversalDownload
    Inherits System.Windows.Forms.Form

#Region "Global Variables"

#End Region

End Class
