Public Class FrmFindFilter

End Class
