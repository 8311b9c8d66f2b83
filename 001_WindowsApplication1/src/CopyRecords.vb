' Copies the rows of one table between two ODBC connections, building INSERT and UPDATE statements
' as text. Copy stores its arguments in fields, and SelectTab loads each side into a column-major
' array indexed [field, row]. AddRecord and AddRecordFinally then turn one source row into a
' statement, and AddField and AddSpecialField append values to the shared QuerySQL field. In
' synchronization mode rows are matched on their first column: a match gives an UPDATE of the
' changed fields and no match gives an INSERT; otherwise every source row is inserted. QuerySQL,
' the arrays and the row counters are instance fields, so one instance runs one copy at a time.
Option Explicit On

Imports System.Data.Odbc

Public Class CopyRecords

    Private _CnMdbSource As OdbcConnection
    Private _CnMdbTarget As OdbcConnection

    Private _Alias As String
    Private _Suffix As String
    Private _SpecialField As String
    Private _FirstField As Byte
    Private _Synchronization As Boolean
    Private _ErrorIgnore As Boolean
    Private _SpecialValue As Integer

    ''' <summary>
    ''' Empties the table on each connection that is not Nothing. pSuffix is appended to the table
    ''' name, so it can carry a WHERE clause. A failure on the first connection is swallowed, so the
    ''' second delete still runs.
    ''' </summary>
    Public Sub Delete(ByRef pCnMdbSource As OdbcConnection, ByRef pCnMdbTarget As OdbcConnection, ByVal pAlias As String, ByVal pSuffix As String)

        If Not IsNothing(pCnMdbSource) Then
            Try
                CommandODBC("DELETE FROM " & pAlias & pSuffix, pCnMdbSource, False, False)
            Catch exp As Exception
            End Try
        End If

        If Not IsNothing(pCnMdbTarget) Then
            Try
                CommandODBC("DELETE FROM " & pAlias & pSuffix, pCnMdbTarget, False, False)
            Catch exp As Exception
            End Try
        End If

    End Sub

    Private TabFieldsSource() As String
    Private TabFieldsTarget() As String
    Private QuerySQL As String
    Private TabRecordsSource(,) As Object
    Private TabRecordsTarget(,) As Object
    Private RowSource As Integer
    Private RowTarget As Integer
    'Synchronization : pour ajouter les enregistrements existants dans la BDD target et la source
    Public Sub Copy(ByRef pCnMdbSource As OdbcConnection, ByRef pCnMdbTarget As OdbcConnection, ByVal pAlias As String, ByVal pSuffix As String, ByVal pFirstField As Byte, ByVal pSynchronization As Boolean, Optional pSpecialField As String = Nothing, Optional ByVal pSpecialValue As Integer = 0, Optional ByVal pErrorIgnore As Boolean = True)

        ' The arrays are fields reused between calls, and SelectTab appends to an array that
        ' already exists, so without this reset the previous table's rows would be kept.
        TabRecordsSource = Nothing
        TabRecordsTarget = Nothing

        _CnMdbSource = pCnMdbSource
        _CnMdbTarget = pCnMdbTarget
        _Alias = pAlias
        _Suffix = pSuffix
        _FirstField = pFirstField
        _Synchronization = pSynchronization
        _SpecialField = pSpecialField
        _SpecialValue = pSpecialValue
        _ErrorIgnore = pErrorIgnore

        'Lire les enregistrements du MDB Source
        SelectTab(_CnMdbSource, True, TabFieldsSource, TabRecordsSource)
        'Lire les enregistrements du MDB Target
        SelectTab(_CnMdbTarget, _Synchronization, TabFieldsTarget, TabRecordsTarget)

        ' Target rows are loaded only when synchronizing. When the source or target table is
        ' empty, the array stays Nothing and the Else branch inserts every source row.
        If _Synchronization AndAlso Not IsNothing(TabRecordsSource) AndAlso Not IsNothing(TabRecordsTarget) Then

            For RowSource = 0 To UBound(TabRecordsSource, 2)
                For RowTarget = 0 To UBound(TabRecordsTarget, 2)
                    ' Rows are matched on column 0 only. A matched target key is overwritten with
                    ' -999, so a later source row cannot pair with the same target row.
                    If TabRecordsSource(0, RowSource) = TabRecordsTarget(0, RowTarget) Then
                        TabRecordsTarget(0, RowTarget) = -999
                        Exit For
                    Else
                        'Enregistre dans target uniquement
                    End If
                Next
                ' If the inner loop finds no match, it ends with RowTarget one past the last
                ' index, which selects an INSERT: with 3 target rows (UBound 2), an unmatched row
                ' leaves RowTarget = 3 > 2. A match leaves RowTarget on the matched row, which the
                ' UPDATE then compares against.
                AddRecord(RowTarget > UBound(TabRecordsTarget, 2), _CnMdbTarget, TabFieldsSource, TabFieldsTarget, TabRecordsSource, RowSource, TabRecordsTarget, RowTarget)
            Next


        Else
            'Ajout uniquement des enregistrements du MDB Source
            If Not IsNothing(TabRecordsSource) Then
                For RowSource = 0 To UBound(TabRecordsSource, 2)
                    ' With pNew True and no target rows passed, every source row becomes an
                    ' INSERT.
                    AddRecord(True, _CnMdbTarget, TabFieldsSource, TabFieldsTarget, TabRecordsSource, RowSource)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs SELECT * on the current alias plus suffix. Rows go into the second dimension because
    ''' ReDim Preserve can only grow the last one. The array grows by one row per record and stays
    ''' Nothing if the table is empty or pSelectRecords is False. Field names are read after the
    ''' loop, so they are filled even when no row was read.
    ''' </summary>
    Private Sub SelectTab(ByRef pCNmdb As OdbcConnection, ByVal pSelectRecords As Boolean, ByRef pTabFields() As String, ByRef pTabRecords(,) As Object)
        Dim Field As Byte
        Dim Reader As OdbcDataReader = Nothing

        SelectODBC("SELECT * FROM " & _Alias & _Suffix, pCNmdb, Reader, False)
        While Reader.Read
            If pSelectRecords Then
                If IsNothing(pTabRecords) Then
                    ReDim pTabRecords(Reader.FieldCount - 1, 0)
                Else
                    ReDim Preserve pTabRecords(Reader.FieldCount - 1, UBound(pTabRecords, 2) + 1)
                End If
                For Field = 0 To Reader.FieldCount - 1
                    pTabRecords(Field, UBound(pTabRecords, 2)) = Reader(Reader.GetName(Field))
                Next
            End If
        End While

        ReDim pTabFields(Reader.FieldCount - 1)
        For Field = 0 To Reader.FieldCount - 1
            pTabFields(Field) = Reader.GetName(Field)
        Next

        Reader.Close()

    End Sub


    ''' <summary>
    ''' With _ErrorIgnore set, a failing statement for one row is swallowed and Copy moves on to the
    ''' next row; otherwise the exception propagates out of Copy to its caller.
    ''' </summary>
    Private Sub AddRecord(ByVal pNew As Boolean, ByRef pCNmdb As OdbcConnection, ByVal pTabFieldsFrom() As String, ByVal pTabFieldsTo() As String, ByVal pTabRecordsFrom(,) As Object, ByVal pRowFrom As Integer, Optional ByVal pTabRecordsTo(,) As Object = Nothing, Optional ByVal pRowTo As Integer = -1)

        If _ErrorIgnore Then
            Try
                AddRecordFinally(pNew, pCNmdb, pTabFieldsFrom, pTabFieldsTo, pTabRecordsFrom, pRowFrom, pTabRecordsTo, pRowTo)
            Catch exp As Exception
            End Try
        Else
            AddRecordFinally(pNew, pCNmdb, pTabFieldsFrom, pTabFieldsTo, pTabRecordsFrom, pRowFrom, pTabRecordsTo, pRowTo)
        End If

    End Sub

    Private Sub AddRecordFinally(ByVal pNew As Boolean, ByRef pCNmdb As OdbcConnection, ByVal pTabFieldsFrom() As String, ByVal pTabFieldsTo() As String, ByVal pTabRecordsFrom(,) As Object, ByVal pRowFrom As Integer, ByVal pTabRecordsTo(,) As Object, ByVal pRowTo As Integer)
        Dim Fields1 As Integer
        Dim Fields2 As Integer
        Dim Fields As Integer
        Dim FieldsName1 As Integer
        Dim FieldsName2 As Integer
        Dim FieldsName As Integer

        If pNew Then

            'INSERT INTO PendingEvent (subject,rdvid) VALUES ('azer','azer')
            QuerySQL = "INSERT INTO " & _Alias & " ("
            ' The column list and the VALUES list walk the same nested loops from _FirstField.
            ' Both therefore hold exactly the source fields whose name also exists in the target,
            ' in source order, and they stay aligned. A _FirstField of 1 leaves column 0 out of
            ' the INSERT.
            For Fields1 = CByte(_FirstField) To pTabFieldsFrom.Length - 1
                For Fields2 = CByte(_FirstField) To pTabFieldsTo.Length - 1
                    If pTabFieldsFrom(Fields1) = pTabFieldsTo(Fields2) Then
                        QuerySQL &= pTabFieldsFrom(Fields1) & ", "
                        Exit For
                    Else
                        'Le champ n'existe pas pour le MDB target
                    End If
                Next
            Next

            ' Drops the trailing ", " left after the last column name.
            QuerySQL = Microsoft.VisualBasic.Left(QuerySQL, Len(QuerySQL) - 2) & ") VALUES ("
            For FieldsName1 = CByte(_FirstField) To pTabFieldsFrom.Length - 1
                For FieldsName2 = CByte(_FirstField) To pTabFieldsTo.Length - 1
                    If pTabFieldsFrom(FieldsName1) = pTabFieldsTo(FieldsName2) Then
                        ' For the field matching _SpecialField, _SpecialValue is used instead of
                        ' the source value; AddSpecialField has already appended it when it
                        ' returns True.
                        If Not AddSpecialField(pTabFieldsFrom(FieldsName1)) Then
                            AddField(pTabRecordsFrom(FieldsName1, pRowFrom))
                        End If
                        Exit For
                    Else
                        'Le champ n'existe pas pour le MDB target
                    End If
                Next
            Next

            ' Left(..., Len - 2) removes the last ", " before the VALUES list is closed.
            CommandODBC(Microsoft.VisualBasic.Left(QuerySQL, Len(QuerySQL) - 2) & ")", pCNmdb, False, False)

        Else

            QuerySQL = "UPDATE " & _Alias & " SET "
            ' The loops start at 1 because column 0 is the key and appears only in the WHERE
            ' clause. When target rows are given, a field is set only if its value differs. The
            ' target value is read at the source column index Fields, so the comparison lines up
            ' only when both tables list their columns in the same order.
            For Fields = 1 To pTabFieldsFrom.Length - 1
                For FieldsName = 1 To pTabFieldsTo.Length - 1
                    If pTabFieldsFrom(Fields) = pTabFieldsTo(FieldsName) Then
                        If IsNothing(pTabRecordsTo) OrElse pTabRecordsFrom(Fields, pRowFrom) <> pTabRecordsTo(Fields, pRowTo) Then
                            AddField(pTabRecordsFrom(Fields, pRowFrom), pTabFieldsFrom(Fields))
                        Else
                            'Pas de modification
                        End If
                        Exit For
                    Else
                        'Le champ n'existe pas pour le MDB target
                    End If
                Next
            Next

            ' If no field changed, QuerySQL still equals the bare prefix and no statement is sent.
            If QuerySQL <> "UPDATE " & _Alias & " SET " Then
                QuerySQL = Microsoft.VisualBasic.Left(QuerySQL, Len(QuerySQL) - 2) & " WHERE "
                ' The suffix "" renders the key as name=value with nothing after it, which ends
                ' the WHERE clause.
                AddField(pTabRecordsFrom(0, pRowFrom), pTabFieldsFrom(0), "")
                CommandODBC(QuerySQL, pCNmdb, False, False)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Appends one value to QuerySQL, as field=value when a field name is given (UPDATE) or bare
    ''' (INSERT), followed by pSuffix. The format is chosen by the runtime type name: String, the
    ''' date names, and everything else. Everything else includes DBNull from the reader and goes
    ''' through GetNumValue.
    ''' </summary>
    Private Sub AddField(ByVal pValue As Object, Optional ByVal pField As String = "", Optional ByVal pSuffix As String = ", ")

        If LCase(pValue.GetType.Name) = "string" Then
            QuerySQL &= IIf(pField <> "", pField & "=", "") & GetStrValue(pValue, "'") & pSuffix
        ElseIf LCase(pValue.GetType.Name) = "date" Then
            QuerySQL &= IIf(pField <> "", pField & "=", "") & GetDateValue(pValue) & pSuffix
        ElseIf LCase(pValue.GetType.Name) = "datetime" Then
            QuerySQL &= IIf(pField <> "", pField & "=", "") & GetDateTimeValue(pValue) & pSuffix
        Else
            QuerySQL &= IIf(pField <> "", pField & "=", "") & GetNumValue(pValue, 0) & pSuffix
        End If

    End Sub

    ''' <summary>
    ''' Returns False unless _SpecialValue is non-zero and the field name matches _SpecialField,
    ''' ignoring case. A special value of 0 therefore means the source value is copied.
    ''' </summary>
    Private Function AddSpecialField(ByVal pField As String) As Boolean

        If _SpecialValue <> 0 AndAlso LCase(pField) = LCase(_SpecialField) Then
            QuerySQL &= GetNumValue(_SpecialValue, 0) & ", "
            AddSpecialField = True
        End If

    End Function

End Class
