Public Class FrmFreeWin

End Class
