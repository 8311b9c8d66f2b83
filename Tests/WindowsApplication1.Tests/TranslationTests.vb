Imports System.IO

''' <summary>
''' The language files beside the program (Translations\language-&lt;code&gt;.lng): switching the
''' language changes the texts read through TranslateText, and Czech gives the texts in the code.
''' </summary>
<Collection("Program globals")>
Public Class TranslationTests

    <Fact>
    Public Sub LanguageSwitchChangesTranslatedTexts()
        Dim OldPath As String = gTranslationsPath
        FrmMain.Instance = New FrmMain
        ' The build copies the language files into a Translations folder beside these tests too.
        gTranslationsPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Translations") & Path.DirectorySeparatorChar
        Try
            SetTranslation("en", False)
            Assert.Equal("Warning", gExclamation)
            Assert.Equal("&Calendar", FrmMain.Instance.mnuCalendar.Text)
            ' The digit in the file's "5 minutes" becomes the menu's count.
            Assert.Equal("15 minutes", FrmMain.Instance.mnu15min.Text)
            Assert.Equal("None", TranslateText(cStart, "Žádná"))

            SetTranslation("cz", False)
            Assert.Equal("Upozornění", gExclamation)
            Assert.Equal("&Kalendář", FrmMain.Instance.mnuCalendar.Text)
            Assert.Equal("Žádná", TranslateText(cStart, "Žádná"))
        Finally
            gTranslationsPath = OldPath
        End Try
    End Sub

End Class
