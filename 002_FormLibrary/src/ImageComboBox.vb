Imports System.Windows.Forms

Public Class ImageComboBox
    Inherits ComboBox

End Class
