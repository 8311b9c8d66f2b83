Public Class FrmReminders

End Class
