' Copies every user table that exists by name in both of two Access .mdb files, synchronizing rows
' on their first column. CopyCalendar first lists each file's tables through ADOX. It then opens
' one ODBC connection per file and calls the inherited Copy for each shared table, which inserts
' unmatched rows and updates matched ones. It returns True only if every step completes without an
' exception, and the Finally block closes both connections in either case.
Imports System.Data.Odbc
Imports ADODB, ADOX

Public Class CopyRecordsCalendar
    Inherits CopyRecords


    Public Function CopyCalendar(ByVal pMdbSource As String, ByVal pMdbTarget As String) As Boolean
        'Fonction permettant de copier tous les enregistrements réalisés sur un agenda PC vers un agenda Outlook XP
        Dim CNmdbSource As OdbcConnection = Nothing
        Dim CNmdbTarget As OdbcConnection = Nothing

        Dim TabTabSource() As String = Nothing
        Dim TabTabTarget() As String = Nothing
        Dim Boucle1 As Integer
        Dim Boucle2 As Integer
        Dim Res As Boolean

        Try

            GetTables(pMdbSource, TabTabSource)
            GetTables(pMdbTarget, TabTabTarget)

            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & pMdbSource, CNmdbSource)
            OpenODBC("Driver={Microsoft Access Driver (*.mdb)};DBQ=" & pMdbTarget, CNmdbTarget)

            For Boucle1 = 0 To TabTabSource.Length - 1
                For Boucle2 = 0 To TabTabTarget.Length - 1
                    If TabTabSource(Boucle1) = TabTabTarget(Boucle2) Then
                        ' Passing suffix "", first field 0 and error-ignore False means all
                        ' columns are inserted, and the first failing statement aborts the
                        ' remaining tables.
                        Copy(CNmdbSource, CNmdbTarget, TabTabSource(Boucle1), "", 0, True, Nothing, 0, False)
                        Exit For
                    Else
                        'La table ne figure pas dans le MDB target  
                    End If
                Next
            Next

            Res = True

        Catch ex As Exception
        Finally
            If Not IsNothing(CNmdbSource) AndAlso CNmdbSource.State = ConnectionState.Open Then
                CNmdbSource.Close()
            End If
            If Not IsNothing(CNmdbTarget) AndAlso CNmdbTarget.State = ConnectionState.Open Then
                CNmdbTarget.Close()
            End If
        End Try

        Return Res

    End Function


    Private Sub GetTables(ByVal pCalendarFullPath As String, ByRef pTab() As String)
        Dim cat As New ADOX.Catalog

        ' Ouvre la connexion sur la base access
        Dim cnx As New ADODB.Connection

        cnx.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pCalendarFullPath, "", "", ADODB.ConnectOptionEnum.adConnectUnspecified)
        cat.ActiveConnection = cnx

        For Each t2 As ADOX.Table In cat.Tables
            ' Only entries of type TABLE are kept, which excludes system tables. The array grows
            ' by one per table and stays Nothing if there is none; CopyCalendar's Length access
            ' then throws and the result is False.
            If t2.Type = "TABLE" Then

                If IsNothing(pTab) Then
                    ReDim pTab(0)
                Else
                    ReDim Preserve pTab(pTab.Length)
                End If
                pTab(pTab.Length - 1) = t2.Name

            Else
                'Table système
            End If
        Next

        If Not IsNothing(cnx) AndAlso cnx.State = ADODB.ObjectStateEnum.adStateOpen Then
            cnx.Close()
        End If
        cat = Nothing : cnx = Nothing

    End Sub

End Class
