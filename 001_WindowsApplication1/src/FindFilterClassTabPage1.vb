' Drives a find-filter dialog. Saved filter definitions are read from an ODBC table into the
' shared TabDefinition array, listed in the form's definition combo, copied back into the form's
' controls when one is picked, and written back by insert or update after a definition dialog is
' confirmed. Search criteria from the same controls become a SQL WHERE clause over the event
' table, which is passed to GetFindEvents together with the date range, the reminder mode and the
' weekday mask. Most non-text settings travel as one semicolon-separated Other string, so its
' writer GetOther and its readers GetOtherBodyDefinition and GetStartEndDateStatus must agree on
' item order. Overridable hooks let subclasses change the text columns and the type/attribute
' pair, but they must keep that order.
#Region " IMPORTS "

Imports System.Data.SqlTypes
Imports ADODB
Imports System.Data.Common
Imports System.Data.Odbc
Imports FormLibrary

#End Region

''' <summary>
''' Methods here treat TabDefinition as a 10-by-n array indexed column first: 0 Name, 1 Other
''' string, 2 Default flag, 3 DaysStart, 4 DaysEnd, 5 Subject, 6 Location, 7 Body, 8 weekday mask, 9
''' Toolbar flag. After LoadDefinition, row 0 holds gNoneDefinition. That is why edit and delete act
''' only when the combo index is above 0.
''' </summary>
Public Class FindFilterClassTabPage1
    Inherits FindFilterClass

    'TYP
    '       "YES"               ZaÜkrtnuto
    '       "UZT"               NeZaÜkrtnuto
    '       "bThisText"         ProhledatOblast


#Region " DECLARE "

    'INFO SPOLEÖNû
    Protected TabFilter As String = "Filter"

    'POCET SLOUPCU
    Private Const _cColumnCount As Byte = 9

#End Region

#Region " CONSTRUCTOR "

    ''' <summary>
    ''' Stores the dialog in the inherited Form field. Every other member reads and writes controls
    ''' through it, so it must be set before any of them runs.
    ''' </summary>
    Public Sub New(ByRef pForm As FrmFindFilter)

        'NASTAV FORM
        Form = pForm

    End Sub


#End Region

#Region " PUBLIC "

#Region " LOADED "

    ''' <summary>
    ''' Loads the definitions on the first call. FirstStart stays True while LoadDefinition selects
    ''' no real definition, so later calls load again until a default is found.
    ''' </summary>
    Public Function Loaded() As Boolean

        ' The result is taken before loading, so the call that performs the load still answers
        ' False.
        Loaded = Not FirstStart

        'PRVNÖ NA»ÖTûNÖ
        If FirstStart = True Then FirstStart = Not LoadDefinition()

    End Function


#End Region

#Region " DEFINITION MANIPULATION "

#Region " NEW DEFINITION "

    ''' <summary>
    ''' Opens the definition dialog prefilled with the form's current dates, zero day offsets and
    ''' the toolbar box ticked. On OK it saves a new definition and reselects it by name.
    ''' </summary>
    Public Sub NewDefinition()

        'DEKLARACE
        Dim frmDefinition As New FrmDefinition
        Dim DateEnd As String
        Dim DateStart As String

        With frmDefinition

            'TITULEK
            .Text = Form.CmdNew.Text.Replace("&", "")

            'VYPLé DEFAULTN, HODNOTY
            .RbtStartSetting.Text = CType(Form.dtStartDate.Value, String)
            .RbtEndSetting.Text = CType(Form.dtEndDate.Value, String)
            .TxtDaysStart.Text = CStr(0)
            .TxtDaysEnd.Text = CStr(0)
            .ChbToolbar.Checked = True

            ' Start and end are coded for the Other string. A fixed date is stored as the OA-date
            ' number of the form's date, the today option as 0, and anything else as an empty
            ' string, which leaves the form's current date in place when the definition is
            ' applied.
            If .ShowDialog() = DialogResult.OK Then

                'ZJIéTöNI DATUMU KONCE A ZADéNI
                DateStart = IIf(.RbtStartSetting.Checked = True, Form.dtStartDate.Value.ToOADate, IIf(.RbtStartNow.Checked = True, 0, "")) 'kone
                DateEnd = IIf(.RbtEndSetting.Checked = True, Form.dtEndDate.Value.ToOADate, IIf(.RbtEndNow.Checked = True, 0, ""))        'zadsi

                'ULOé DEFINICI
                If SaveDefinition(.TxtName.Text, IIf(.ChbDefault.Checked, 1, 0), DateStart, DateEnd, CInt(.TxtDaysStart.Text), CInt(.TxtDaysEnd.Text), _
                                                                    IIf(.ChbToolbar.Checked, 1, 0)) Then
                    'NAêTENè DEFINICE
                    LoadDefinition(.TxtName.Text)

                End If
                ' Called after every confirmed dialog, including when SaveDefinition refused a
                ' duplicate name.
                Call FindEventsDefinitions()

            End If

        End With

    End Sub


#End Region

#Region " EDIT DEFINITION "

    ''' <summary>
    ''' Edits the definition selected in the combo. The dialog is filled from that TabDefinition
    ''' row, and on OK the row is rewritten with the old name passed along, so SaveDefinition takes
    ''' the update path.
    ''' </summary>
    Public Sub EditDefinition()

        'DEKLARACE
        Dim DateEnd As String
        Dim DateStart As String

        'NENè POIéATEK TûDU
        If Form.CmbDefinition.SelectedIndex > 0 Then

            'DEKLARACE
            Dim frmDefinition As New FrmDefinition

            With frmDefinition

                'TITULEK
                .Text = Form.CmdEdit.Text.Replace("&", "")

                'DATUM
                .RbtStartSetting.Text = CType(Form.dtStartDate.Value, String)
                .RbtEndSetting.Text = CType(Form.dtEndDate.Value, String)

                'DNY
                .TxtDaysStart.Text = CType(TabDefinition(3, Form.CmbDefinition.SelectedIndex), String)
                .TxtDaysEnd.Text = CType(TabDefinition(4, Form.CmbDefinition.SelectedIndex), String)

                'VYPLé STARTOVACè DFNICE
                .TxtName.Text = TabDefinition(0, Form.CmbDefinition.SelectedIndex)
                ' Pulls the stored start and end codes out of the Other string in column 1.
                Call GetStartEndDateStatus(TabDefinition(1, Form.CmbDefinition.SelectedIndex), DateStart, DateEnd)
                ' Val of an empty code is 0, so for an empty code both the Now and the Actual
                ' assignments are True. The Actual lines come later, so if the buttons share a
                ' group, Actual is the one left checked. Example: "" selects Actual, "0" selects
                ' Now, and a positive OA date selects the fixed-date option.
                .RbtStartSetting.Checked = Val(DateStart) > 0
                .RbtStartNow.Checked = Val(DateStart) = 0
                .RbtStartActual.Checked = DateStart.Length = 0
                .RbtEndSetting.Checked = Val(DateEnd) > 0
                .RbtEndNow.Checked = Val(DateEnd) = 0
                .RbtEndActual.Checked = DateEnd.Length = 0
                ' Default and Toolbar are stored as 1 or 0; any other value leaves the box
                ' unticked.
                .ChbDefault.Checked = (TabDefinition(2, Form.CmbDefinition.SelectedIndex) = 1)
                .ChbToolbar.Checked = (TabDefinition(9, Form.CmbDefinition.SelectedIndex) = 1)

                'KONTROLA ZADNèHO TLACêTKA
                If .ShowDialog() = DialogResult.OK Then

                    'ZJIéTöNI DATUMU KONCE A ZADéNI
                    DateStart = IIf(.RbtStartSetting.Checked = True, Form.dtStartDate.Value.ToOADate, IIf(.RbtStartNow.Checked = True, 0, "")) 'kone
                    DateEnd = IIf(.RbtEndSetting.Checked = True, Form.dtEndDate.Value.ToOADate, IIf(.RbtEndNow.Checked = True, 0, ""))        'zadsi

                    'ULOé DEFINICI
                    If SaveDefinition(.TxtName.Text, IIf(.ChbDefault.Checked, 1, 0), DateStart, DateEnd, CInt(.TxtDaysStart.Text), CInt(.TxtDaysEnd.Text), _
                                                                        IIf(.ChbToolbar.Checked, 1, 0), TabDefinition(0, Form.CmbDefinition.SelectedIndex)) Then
                        'NAêTENè DEFINICE
                        LoadDefinition(.TxtName.Text)
                    End If
                    Call FindEventsDefinitions()

                End If

            End With

        End If

    End Sub


#End Region

#Region " DELETE DEFINITION "

    ''' <summary>
    ''' Asks for confirmation, with "#" in the translated prompt replaced by the selected name. It
    ''' then deletes every row of the filter table with that name and reloads the list.
    ''' </summary>
    Public Sub DeleteDefinition()

        'NENè POIéATEK TûDU
        With Form
            If .CmbDefinition.SelectedIndex > 0 Then

                'PéEJETE SI VYMAZAT DEFINICI "#"?
                If MsgBox(TranslateText(418, "Přejete si smazat definici ""#""?", Nothing).Replace("#", TabDefinition(0, .CmbDefinition.SelectedIndex)), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + _
                                                                                                    MsgBoxStyle.DefaultButton2, gExclamation) = MsgBoxResult.Yes Then

                    'MAé SE SMAZAT
                    CommandODBC("DELETE FROM " & TabFilter & " WHERE Name=" & GetStrValue(TabDefinition(0, .CmbDefinition.SelectedIndex), "'"), gMDBconfig, False, False)

                    'ODSTRANèNO, DEF A NAêTI VéECHNY DEFINICE
                    LoadDefinition()
                    ' LoadDefinition without a name reselects the default definition, or row 0 if
                    ' none is marked default.
                    Call FindEventsDefinitions()

                End If
            End If
        End With

    End Sub


#End Region

#End Region

#Region " SELECT DEFINITION "

    ''' <summary>
    ''' Applies the selected row to the form in this order: subject from column 5, the subclass text
    ''' fields, the Other string with the day offsets from columns 3 and 4, and finally the weekday
    ''' mask from column 8.
    ''' </summary>
    Public Sub SelectDefinition()

        'VYPLé PODMûNKY
        With Form
            .CmbSubject.Text = TabDefinition(5, .CmbDefinition.SelectedIndex)
            Call GetMainDefinition()

            Call GetOtherDefinition(TabDefinition(1, .CmbDefinition.SelectedIndex), TabDefinition(3, .CmbDefinition.SelectedIndex), TabDefinition(4, .CmbDefinition.SelectedIndex))
            Call GetWeekDays(TabDefinition(8, .CmbDefinition.SelectedIndex))
        End With

    End Sub


#End Region

#Region " FOUND EVENTES "

#Region " GET HEADER QUERY SQL "

    ''' <summary>
    ''' Appends Subject, Location and Body conditions built from the combo texts. An override should
    ''' stay in step with GetMainDefinition and LoadTabAdditionDefinition, which handle the same
    ''' fields.
    ''' </summary>
    Protected Overridable Sub GetHeaderQuerySQL(ByRef pQuerySQL As String)

        With Form
            Call StrQuerySQL(pQuerySQL, "Subject", .CmbSubject.Text, " AND ")
            Call StrQuerySQL(pQuerySQL, "Location", .CmbLocation.Text, " AND ")
            Call StrQuerySQL(pQuerySQL, "Body", .CmbBody.Text, " AND ")
        End With

    End Sub


#End Region

#Region " GET FOOTER QUERY SQL "

    ''' <summary>
    ''' Combo index 0 adds no condition, and index n filters on value n minus 1. For example, index
    ''' 3 on the type combo yields " AND BusyStatus=2".
    ''' </summary>
    Protected Overridable Sub GetFooterQuerySQL(ByRef pQuerySQL As String)

        'CESTA
        With Form
            If .MyComboType.MySelectedIndex > 0 Then pQuerySQL &= " AND BusyStatus=" & (.MyComboType.MySelectedIndex - 1)

            'ATRIBUT
            If .MyComboAttribute.MySelectedIndex > 0 Then pQuerySQL &= " AND LabelID=" & (.MyComboAttribute.MySelectedIndex - 1)

        End With

    End Sub


#End Region

#Region " GET FIND EVENTS "

    ''' <summary>
    ''' Builds the event query from the form and passes it, with the date range, reminder mode,
    ''' weekday mask and progress bar, to GetFindEvents, returning that call's result.
    ''' </summary>
    Public Function GetFoundEvents(ByRef pTabRecurrence As Object(,), ByRef pProgBar As ProgressBar) As Boolean

        'DEKLARACE
        Dim QuerySQL As String
        Dim Remind As Byte

        ' An event is kept when it overlaps the chosen range, meaning it starts on or before the
        ' end date and ends on or after the start date. Both dates are compared as yyyyMMdd text,
        ' which sorts like the date because every part has fixed width. Deleted recurrence
        ' exceptions are excluded.
        With Form

            'A DNTè
            QuerySQL = "SELECT EventID, StartDateTime, RecurrenceState, Modified FROM event WHERE ISRecurrenceExceptionDeleted=0 AND (Format(StartDateTime, 'yyyyMMdd')<='" & _
                                                                                                                    Format(.dtEndDate.Value, "yyyyMMdd") & "' AND Format(EndDateTime, 'yyyyMMdd')>='" & _
                                                                                                                    Format(.dtStartDate.Value, "yyyyMMdd") & "')"

            'STANDARTNè HODNOTY
            Call GetHeaderQuerySQL(QuerySQL)
            Call BoolQuerySQL(QuerySQL, "IsAllDayEvent", .ChbAllDayEvent)
            Call BoolQuerySQL(QuerySQL, "IsReminder", .ChbReminder)
            ' An indeterminate recurrence box adds no filter. Checked requires RecurrenceState
            ' above 0, and unchecked requires exactly 0.
            If Not (.ChbRecurrence.CheckState = CheckState.Indeterminate) Then QuerySQL &= " AND RecurrenceState" & IIf(.ChbRecurrence.Checked, ">", "=") & "0"
            If .ChbReminder.CheckState = CheckState.Checked Then
                ' A TabPeriod value of -1 or less adds no minutes filter. Remind is 0 for the All
                ' button, 1 for Active and 2 otherwise.
                If .TabPeriod(0, .CmbReminderPeriod.SelectedIndex) > -1 Then QuerySQL &= " AND ReminderMinutesBeforeStart=" & .TabPeriod(0, .CmbReminderPeriod.SelectedIndex)
                Remind = IIf(.RbtAll.Checked, 0, IIf(.RbtActive.Checked, 1, 2))
            Else
                ' Without a fully checked reminder box the mode falls back to 0, whatever button
                ' is set.
                Remind = 0
            End If

            'ATYPICK PODMINKY
            Call GetFooterQuerySQL(QuerySQL)

            'NAJDI
            Return GetFindEvents(pTabRecurrence, QuerySQL, .dtStartDate.Value.Date, .dtEndDate.Value.Date, True, Remind, GetWeekString(), pProgBar)

        End With

    End Function


#End Region

#Region " GET MAIN DEFINITION - BODY "

    ''' <summary>
    ''' Copies Location and Body from columns 6 and 7. It is overridable so a subclass with other
    ''' text fields can fill them from its own columns.
    ''' </summary>
    Protected Overridable Sub GetMainDefinition()

        'TéIDùN, úST, TEXTY
        With Form
            .CmbLocation.Text = TabDefinition(6, .CmbDefinition.SelectedIndex)
            .CmbBody.Text = TabDefinition(7, .CmbDefinition.SelectedIndex)
        End With

    End Sub


#End Region

#Region " GET TYPE ATTRIBUTE DEFINITION "

    ''' <summary>
    ''' Reads the next two Other items as the type and attribute combo indexes; Val turns an empty
    ''' or non-numeric item into 0. It must consume exactly as many items as GetTypeAttributeOther
    ''' writes, or every later item is read shifted.
    ''' </summary>
    Protected Overridable Sub GetTypeAttributeDefinition(ByVal pText As String, ByRef pItem As String, ByRef pStart As Integer)

        'VECHNY ZAÖKRTNUTè
        With Form
            .MyComboType.MySelectedIndex = CInt(Val(GetOtherItem(pText, pItem, pStart)))
            .MyComboAttribute.MySelectedIndex = CInt(Val(GetOtherItem(pText, pItem, pStart)))
        End With

    End Sub


#End Region

#Region " GET OTHER BODY DEFINITION "

    ''' <summary>
    ''' Reads Other items in the order GetOther writes them: all-day state, reminder state, reminder
    ''' mode, reminder minutes, type and attribute, then recurrence state. pStart is carried by
    ''' reference between GetOtherItem calls, which is how successive calls return successive items,
    ''' as GetStartEndDateStatus also relies on.
    ''' </summary>
    Protected Sub GetOtherBodyDefinition(ByVal pText As String, ByRef pItem As String, ByRef pStart As Integer)

        With Form

            'CELODENNè UDçLOST
            Call SetCheckState(GetOtherItem(pText, pItem, pStart), .ChbAllDayEvent)

            'ZOBRAZENè íIPEKI
            Call SetCheckState(GetOtherItem(pText, pItem, pStart), .ChbReminder)
            ' The reminder sub-controls are enabled only while the reminder box is fully checked;
            ' the indeterminate state disables them.
            If .ChbReminder.CheckState = CheckState.Checked Then
                .RbtAll.Enabled = True
                .RbtActive.Enabled = True
                .RbtPast.Enabled = True
                .CmbReminderPeriod.Enabled = True
                .CmdReminders.Enabled = True
            Else
                .RbtAll.Enabled = False
                .RbtActive.Enabled = False
                .RbtPast.Enabled = False
                .CmbReminderPeriod.Enabled = False
                .CmdReminders.Enabled = False
            End If
            ' Mode 0 checks All, 1 checks Active and 2 checks Past. CDbl needs a numeric item
            ' here.
            pItem = GetOtherItem(pText, pItem, pStart)
            .RbtAll.Checked = CDbl(pItem) = 0
            .RbtActive.Checked = CDbl(pItem) = 1
            .RbtPast.Checked = CDbl(pItem) = 2

            'OáEKèVùNû
            Call LoadReminder(.CmbReminderPeriod, .TabPeriod, True, Val(GetOtherItem(pText, pItem, pStart)), gEverything)

            'ATRIBUTY, OPAKOVùNû
            Call GetTypeAttributeDefinition(pText, pItem, pStart)
            ' Recurrence state is the last item before the start and end codes.
            Call SetCheckState(GetOtherItem(pText, pItem, pStart), .ChbRecurrence)

        End With

    End Sub


#End Region

#Region " GET OTHER DEFINITION "

    ''' <summary>
    ''' Reads the body items, then the start and end codes, and sets the form dates from them plus
    ''' the day offsets. Example: start code "0" with pDaysStart -7 puts the start date at today
    ''' minus seven days. An empty code keeps the form's current date and still adds the offset.
    ''' </summary>
    Protected Sub GetOtherDefinition(ByVal pText As String, ByVal pDaysStart As Integer, ByVal pDaysEnd As Integer)

        'DEKLARACE
        Dim DateValue As Date
        Dim DateEnd As Date
        Dim Start As Integer
        Dim Item As String

        'VùCHOZè STAV
        Start = 0
        Item = Nothing

        'DEKLARACE
        With Form

            'NEíADOVANè ÖùST
            Call GetOtherBodyDefinition(pText, Item, Start)

            'DATUM OD
            Item = GetOtherItem(pText, Item, Start)
            ' A single character "0" means today, a positive number is an OA date, and anything
            ' else, including an empty item, keeps the date already on the form. The length test
            ' comes first, so an empty item is never compared as a number.
            If (Item.Length = 1 AndAlso Item = 0) Then
                DateValue = Now.Date
            ElseIf Item.Length > 0 AndAlso Item > 0 Then
                DateValue = Date.FromOADate(Val(Item))
            Else
                DateValue = .dtStartDate.Value
            End If

            Item = GetOtherItem(pText, Item, Start)
            If (Item.Length = 1 AndAlso Item = 0) Then
                DateEnd = Now.Date
            ElseIf Item.Length > 0 AndAlso Item > 0 Then
                DateEnd = Date.FromOADate(Val(Item))
            Else
                DateEnd = .dtEndDate.Value
            End If

            'VYPLé
            .dtStartDate.Value = DateValue.AddDays(pDaysStart)
            .dtEndDate.Value = DateEnd.AddDays(pDaysEnd)

        End With

    End Sub

    ''' <summary>
    ''' Maps a stored code to a check box: 1 gives checked with Tag "CU", 2 gives indeterminate, and
    ''' anything else gives unchecked. Form.ChbEnabled is False for the duration of the change and
    ''' set back to True after it.
    ''' </summary>
    Protected Sub SetCheckState(ByVal pItem As String, ByRef pChb As CheckBox)

        'ZAZNAMENEé HODNOTA
        Form.ChbEnabled = False

        'PODLE STAVU ZOBRAZ
        With pChb
            ' pItem is a string matched against integer cases, so "1" and "2" match through
            ' numeric conversion.
            Select Case pItem
                Case 1
                    .Tag = "CU"
                    .Checked = True
                    .CheckState = CheckState.Checked
                Case 2
                    .Tag = ""
                    .Checked = True
                    .CheckState = CheckState.Indeterminate
                Case Else
                    .Tag = ""
                    .Checked = False
                    .CheckState = CheckState.Unchecked
            End Select
        End With

        'NESMí SE ZAÖKRTNOUT
        Form.ChbEnabled = True

    End Sub


#End Region

#Region " GET START END DATE STATUS "

    ''' <summary>
    ''' Skips the first seven Other items written by GetOther (all-day, reminder, mode, minutes,
    ''' type, attribute, recurrence) and returns the next two, the start and end codes. Example:
    ''' "2;1;1;15;0;3;0;0;;" gives start "0" and end "". If GetTypeAttributeOther writes a different
    ''' number of items, the count of skipping calls must change with it.
    ''' </summary>
    Protected Overridable Sub GetStartEndDateStatus(ByVal pText As String, ByRef pStart As String, ByRef pEnd As String)

        'DEKLARACE
        Dim Start As Integer
        Dim Item As String

        'DEKLARACE
        Start = 0
        Item = Nothing

        'NEíADOVANè ÖùST
        Call GetOtherItem(pText, Item, Start)
        ' Each call only advances Start; the returned items are discarded.
        Call GetOtherItem(pText, Item, Start)
        Call GetOtherItem(pText, Item, Start)
        Call GetOtherItem(pText, Item, Start)
        Call GetOtherItem(pText, Item, Start)
        Call GetOtherItem(pText, Item, Start)
        Call GetOtherItem(pText, Item, Start)

        'START END
        pStart = GetOtherItem(pText, Item, Start)
        pEnd = GetOtherItem(pText, Item, Start)

    End Sub


#End Region

#Region " GET OTHER STR "

    ''' <summary>
    ''' Appends items in the fixed order the readers expect, each followed by ";". Check boxes are
    ''' stored as 2 for indeterminate, 1 for checked and 0 for unchecked. pStart and pEnd are the
    ''' start and end codes chosen in the definition dialog.
    ''' </summary>
    Protected Overridable Sub GetOther(ByRef pOther As String, ByVal pStart As String, ByVal pEnd As String)

        With Form

            'DATUM OD - DO
            pOther &= IIf(.ChbAllDayEvent.CheckState = CheckState.Indeterminate, 2, IIf(.ChbAllDayEvent.Checked, 1, 0)) & ";"
            pOther &= IIf(.ChbReminder.CheckState = CheckState.Indeterminate, 2, IIf(.ChbReminder.Checked, 1, 0)) & ";"
            ' Reminder mode is 0 for All, 1 for Active and 2 otherwise, the same coding
            ' GetFoundEvents uses.
            pOther &= IIf(.RbtAll.Checked, 0, IIf(.RbtActive.Checked, 1, 2)) & ";"
            ' Stores the TabPeriod value of the selected reminder period, which
            ' GetOtherBodyDefinition later hands back to LoadReminder.
            pOther &= .TabPeriod(0, .CmbReminderPeriod.SelectedIndex) & ";"
            Call GetTypeAttributeOther(pOther)
            pOther &= IIf(.ChbRecurrence.CheckState = CheckState.Indeterminate, 2, IIf(.ChbRecurrence.Checked, 1, 0)) & ";"

            'DATUM OD - DO
            pOther &= pStart & ";"
            pOther &= pEnd & ";"

        End With

    End Sub


#End Region

#Region " GET TYPE ATTRIBUTE OTHER "

    ''' <summary>
    ''' Writes the type and attribute combo indexes as two items. An override must stay paired with
    ''' GetTypeAttributeDefinition and GetStartEndDateStatus.
    ''' </summary>
    Protected Overridable Sub GetTypeAttributeOther(ByRef pOther As String)

        'VECHNY ZAÖKRTNUTè
        With Form
            pOther &= .MyComboType.MySelectedIndex & ";"
            pOther &= .MyComboAttribute.MySelectedIndex & ";"
        End With

    End Sub


#End Region

#Region " GET WEEK STRING "

    ''' <summary>
    ''' Builds a mask of 1s and 0s with one character per weekday box, ordered by the box whose Tag
    ''' equals 0 through 6. For example, it gives "1111100" when only the boxes tagged 5 and 6 are
    ''' clear. A Tag that matches no index adds nothing, so a missing tag shortens the mask.
    ''' </summary>
    Protected Function GetWeekString() As String

        'VùCHOZè STAV
        Dim Value As String = ""

        'PROJëT×ME VECHNY ZAÖKRTNUTè PROVEDE TO
        For Index As Byte = 0 To 6
            For Each Item As Control In Form.GrbWeek.Controls
                ' CheckBoxItem is the inherited field, reused as the cast target for the matching
                ' control.
                If Index = Item.Tag Then CheckBoxItem = Item : Value &= IIf(CheckBoxItem.Checked, "1", "0")
            Next
        Next

        'NOVù HODNOTA
        Return Value

    End Function


#End Region

#Region " GET WEEK DAYS "

    ''' <summary>
    ''' Sets each weekday box from the character at its Tag's position. The string needs at least
    ''' seven characters, which the "1111111" default in LoadTabDefinition provides when the stored
    ''' value is missing.
    ''' </summary>
    Protected Sub GetWeekDays(ByVal pWeekString As String)

        'ZAöKRTNE DOSTUPNè
        For Index As Byte = 0 To 6
            For Each Item As Control In Form.GrbWeek.Controls
                If Index = Item.Tag Then CheckBoxItem = Item : CheckBoxItem.Checked = pWeekString.Substring(Index, 1) = 1
            Next
        Next

    End Sub


#End Region

#Region " INSERT DEFINITION "

    ''' <summary>
    ''' Inserts a new row. In Subject, Location and Body, gBlankText and gFillText are swapped for
    ''' bracketed tokens before storing, and LoadTabDefinition swaps them back, so both sides must
    ''' use identical tokens.
    ''' </summary>
    Protected Overridable Sub InsertDefinition(ByVal pName As String, ByVal pOther As String, ByVal pDefault As Byte, ByVal pDaysStart As Integer, ByVal pDaysEnd As Integer, ByVal pToolbar As Byte)

        'INSERT
        With Form
            CommandODBC("INSERT INTO " & TabFilter & " (Name, Subject, Location, Body, Other, Default, DaysStart, DaysEnd, Week, Toolbar) VALUES (" & _
                                                                                      GetStrValue(pName, "'") & ", " & _
                                                                                      GetStrValue(.CmbSubject.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & ", " & _
                                                                                      GetStrValue(.CmbLocation.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & ", " & _
                                                                                      GetStrValue(.CmbBody.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & ", " & _
                                                                                      GetStrValue(pOther, "'") & _
                                                                                      ", " & pDefault & ", " & pDaysStart & ", " & pDaysEnd & ", " & _
                                                                                      GetStrValue(GetWeekString, "'") & _
                                                                                      ", " & pToolbar & ")", gMDBconfig, False, False)
        End With

    End Sub


#End Region

#Region " UPDATE DEFINITION "

    ''' <summary>
    ''' Rewrites the row found by the old name with all current values, including a possibly new
    ''' name. The column list and the token replacement match InsertDefinition.
    ''' </summary>
    Protected Overridable Sub UpdateDefinition(ByVal pName As String, ByVal pOther As String, ByVal pDefault As Byte, ByVal pDaysStart As Integer, ByVal pDaysEnd As Integer, ByVal pToolbar As Byte, ByVal pOldName As String)

        'UPDATE
        With Form
            CommandODBC("UPDATE " & TabFilter & " SET Name=" & GetStrValue(pName, "'") & _
                                                              ", Subject=" & GetStrValue(.CmbSubject.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & _
                                                              ", Location=" & GetStrValue(.CmbLocation.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & _
                                                              ", Body=" & GetStrValue(.CmbBody.Text.Replace(gBlankText, "[B-E-Z---T-E-X-T-U]").Replace(gFillText, "[L-I-B-O-V-O-L-N-Y---T-E-X-T]"), "'") & _
                                                              ", Other=" & GetStrValue(pOther, "'") & _
                                                              ", Default=" & pDefault & _
                                                              ", DaysStart=" & pDaysStart & _
                                                              ", DaysEnd=" & pDaysEnd & _
                                                              ", Week=" & GetStrValue(GetWeekString, "'") & _
                                                              ", Toolbar=" & pToolbar & _
                                                              " WHERE Name=" & GetStrValue(pOldName, "'"), gMDBconfig, False, False)
        End With

    End Sub


#End Region

#Region " SAVE DEFINITION "

    ''' <summary>
    ''' Refuses to save when another row already has the new name; when editing, the row's own old
    ''' name is excluded, so keeping the same name passes. On success it builds the Other string
    ''' and, if this definition is marked default, first clears Default on every row so at most one
    ''' stays default. It then inserts when no old name is given and updates otherwise, and returns
    ''' whether it saved.
    ''' </summary>
    Protected Function SaveDefinition(ByVal pName As String, ByVal pDefault As Byte, ByVal pStart As String, ByVal pEnd As String, ByVal pDaysStart As Integer, ByVal pDaysEnd As Integer, ByVal pToolbar As Byte, Optional ByVal pOldName As String = Nothing) As Boolean

        'DEKLARACE
        Dim Other As String
        Dim Reader As OdbcDataReader

        'EXISTENCE
        SelectODBC("SELECT count(*) FROM " & TabFilter & " WHERE Name=" & GetStrValue(pName, "'") & IIf(IsNothing(pOldName), "", " AND Name<>" & GetStrValue(pOldName, "'")), gMDBconfig, Reader, False)

        'PODMòNKA
        If Reader.Read AndAlso Reader(0) > 0 Then
            ' A count above 0 means a name clash; the user is told and nothing is written.
            SaveDefinition = False
            MsgBox(TranslateText(419, "Definice ""#"" již existuje! Definice nebude uložena!", Nothing).Replace("#", pName), MsgBoxStyle.Information, gInformation)
        Else
            SaveDefinition = True
        End If

        'ZAVREME
        Reader.Close()

        If SaveDefinition = True Then

            'DEKLARACE
            With Form

                'íApANè PéENOS INFORMACù
                Call GetOther(Other, pStart, pEnd)

                'NOVù DEFINICE, JIé MûME DEFAULTNè
                If pDefault = 1 Then CommandODBC("UPDATE " & TabFilter & " SET Default=0", gMDBconfig, False, False)

                'INSERT
                If IsNothing(pOldName) Then InsertDefinition(pName, Other, pDefault, pDaysStart, pDaysEnd, pToolbar) Else UpdateDefinition(pName, Other, pDefault, pDaysStart, pDaysEnd, pToolbar, pOldName)

            End With

        End If

    End Function


#End Region

#Region " LOAD DEFINITION "

    ''' <summary>
    ''' Rebuilds TabDefinition as row 0 followed by every stored definition and refills the combo in
    ''' the same order, so combo index equals row index. It selects the row named pName, or without
    ''' a name the row whose Default is 1; if several match the last one wins, and if none match it
    ''' stays at 0. Returns True only when a row above 0 is selected.
    ''' </summary>
    Protected Function LoadDefinition(Optional ByVal pName As String = Nothing) As Boolean

        'íISTùME TABUúKU
        TabDefinition = Nothing
        ' Clearing and then redimensioning makes TabDefinition non-empty before LoadTabDefinition
        ' runs, so stored rows are appended after row 0 rather than replacing it.
        ReDim TabDefinition(9, 0)
        TabDefinition(0, UBound(TabDefinition, 2)) = gNoneDefinition
        Call LoadTabDefinition()
        Dim Index As Integer = 0

        'DEKLARACE
        Dim Iterator As Integer
        With Form.CmbDefinition.Items
            .Clear()

            'MûME NOVù TABULKU
            If Not IsNothing(TabDefinition) Then
                ' AndAlso binds tighter than OrElse, so the test below reads as (name given and
                ' matching) or (no name and marked default).
                For Iterator = 0 To UBound(TabDefinition, 2)

                    'íKOLENè POéATEK PRO NAPLNèNö COMBOBOXU
                    .Add(TabDefinition(0, Iterator))

                    'íKOLENè SPOLEÖNè ATRIBUTY
                    If IsNothing(pName) = False AndAlso TabDefinition(0, Iterator) = pName OrElse _
                       IsNothing(pName) = True AndAlso TabDefinition(2, Iterator) = 1 Then
                        Index = Iterator
                    End If

                Next
            End If
        End With

        'JE DEFAULTNè NûCO ZVOLENè
        Form.CmbDefinition.SelectedIndex = Index
        LoadDefinition = CBool(Index > 0)

    End Function

    ''' <summary>
    ''' Appends one row per record of the filter table, sorted by Name. pWhere is joined directly
    ''' after the table name, so a caller must start it with " WHERE ". Missing day offsets become
    ''' 0, a missing weekday mask becomes "1111111" and a missing toolbar flag becomes 1.
    ''' </summary>
    Sub LoadTabDefinition(Optional pWhere As String = "")


        Dim mReaderODBC As OdbcDataReader

        'SELECTUJEME 
        SelectODBC("SELECT * FROM " & TabFilter & pWhere & " ORDER BY Name", gMDBconfig, mReaderODBC, False)


        'ITERUJE
        While mReaderODBC.Read

            'PRVNè çDèELEK TABULKY
            If IsNothing(TabDefinition) Then
                ' An empty array starts with one column; otherwise each record grows the second
                ' dimension by one. ReDim Preserve allows this because only the last dimension
                ' changes.
                ReDim TabDefinition(9, 0)
            Else
                ReDim Preserve TabDefinition(9, UBound(TabDefinition, 2) + 1)
            End If

            'NAJëZE
            TabDefinition(0, UBound(TabDefinition, 2)) = GetStrValue(mReaderODBC("NAME"), "")
            TabDefinition(1, UBound(TabDefinition, 2)) = GetStrValue(mReaderODBC("OTHER"), "")
            TabDefinition(2, UBound(TabDefinition, 2)) = mReaderODBC("DEFAULT")
            TabDefinition(3, UBound(TabDefinition, 2)) = IIf(IsDBNull(mReaderODBC("DAYSSTART")), 0, mReaderODBC("DAYSSTART"))
            TabDefinition(4, UBound(TabDefinition, 2)) = IIf(IsDBNull(mReaderODBC("DAYSEND")), 0, mReaderODBC("DAYSEND"))
            ' The bracketed tokens written by InsertDefinition and UpdateDefinition are turned
            ' back into gBlankText and gFillText.
            TabDefinition(5, UBound(TabDefinition, 2)) = GetStrValue(mReaderODBC("SUBJECT"), "").Replace("[B-E-Z---T-E-X-T-U]", gBlankText).Replace("[L-I-B-O-V-O-L-N-Y---T-E-X-T]", gFillText)

            'NAPLNö ZE ZDúDùNÖ TABULKY
            Call LoadTabAdditionDefinition(mReaderODBC)
            ' Columns 6 and 7 were just filled by LoadTabAdditionDefinition for the same last row.
            TabDefinition(8, UBound(TabDefinition, 2)) = IIf(IsDBNull(mReaderODBC("WEEK")), "1111111", mReaderODBC("WEEK"))
            TabDefinition(9, UBound(TabDefinition, 2)) = IIf(IsDBNull(mReaderODBC("TOOLBAR")), 1, mReaderODBC("TOOLBAR"))

        End While

        'ZAVU´E 
        mReaderODBC.Close()


    End Sub

    ''' <summary>
    ''' Fills columns 6 and 7 of the current last row from the reader, restoring the tokens the same
    ''' way as Subject. A subclass with other text fields reads its own columns here.
    ''' </summary>
    Protected Overridable Sub LoadTabAdditionDefinition(ByVal pReader As OdbcDataReader)

        TabDefinition(6, UBound(TabDefinition, 2)) = GetStrValue(pReader("LOCATION"), "").Replace("[B-E-Z---T-E-X-T-U]", gBlankText).Replace("[L-I-B-O-V-O-L-N-Y---T-E-X-T]", gFillText)
        TabDefinition(7, UBound(TabDefinition, 2)) = GetStrValue(pReader("BODY"), "").Replace("[B-E-Z---T-E-X-T-U]", gBlankText).Replace("[L-I-B-O-V-O-L-N-Y---T-E-X-T]", gFillText)

    End Sub

#End Region

#End Region

#End Region

End Class
