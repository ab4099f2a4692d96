Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form
#Region " Windows ʰ "
#End Region
End Class
