' Copies one resource's upcoming appointments from the practice database into the default Outlook
' calendar. LoadAppts drives the run: it can first clear items exported earlier through
' DeleteItems, then fetches the practice's two user-defined field labels and queries appointments
' in a date window. For each row it builds an Outlook item whose body comes from LoadAppt and
' LoadPatient and whose location comes from GetEntry. All queries share the single mcTrans
' builder, each resetting it with Init before filling it, and results come back as 1-based
' (column, row) string arrays. The Outlook application, namespace, resource and day count must be
' set before LoadAppts, since the steps read them. When old items are kept, FindItem matches a
' filter built from subject, times and location, so the same entry is not added twice.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports OL = Microsoft.Office.Interop.Outlook

''' <summary>
''' Exports one resource's appointments into the default Outlook calendar. Each entry is tagged with
''' the category "ZendeZa" so later runs can find, skip or delete it. Set OutlookApplication,
''' OutlookNameSpace, ResourceID and NumberOfDays before calling LoadAppts.
''' </summary>
Friend Class MITAREXAppointments
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB
    ''' <summary>
    ''' Result rows of the main appointment query, indexed (column, row) from 1; columns follow the
    ''' select list, so column 3 is appt_date, 4 begintime, 5 endtime, 6 person_id, 7 appt_id, 8
    ''' event_id, 9 location_id and 10 duration.
    ''' </summary>
    Private masData(,) As String
    Private mobjApp As OL.Application
    Private mobjMAPI As OL.NameSpace
    ''' <summary>
    ''' Query description shared by every lookup in this class; each method calls Init before
    ''' refilling it, so no setting carries over, and the main query's rows are already in masData
    ''' before the per-row lookups reuse it.
    ''' </summary>
    Private mcTrans As New MITAREXTransType
    ''' <summary>
    ''' Kept as text and converted with CInt when the date window is built, so it must hold a whole
    ''' number of days.
    ''' </summary>
    Private msNumberOfDays As String = String.Empty
    Private msResourceID As String = String.Empty
    ''' <summary>
    ''' Reset at the start of each LoadAppts call and raised only after an item has been saved.
    ''' </summary>
    Private mlNumberOfAppointmentsAdded As Integer

    Public WriteOnly Property NumberOfDays() As String
        Set(ByVal Value As String)
            msNumberOfDays = Value
        End Set
    End Property

    Public WriteOnly Property ResourceID() As String
        Set(ByVal Value As String)
            msResourceID = Value
        End Set
    End Property

    Public ReadOnly Property NumberOfAppointmentsAdded() As Integer
        Get
            NumberOfAppointmentsAdded = mlNumberOfAppointmentsAdded
        End Get
    End Property

    ''' <summary>
    ''' Namespace used by DeleteItems and FindItem to reach the default calendar folder.
    ''' </summary>
    Public WriteOnly Property OutlookNameSpace() As OL.NameSpace
        Set(ByVal Value As OL.NameSpace)
            mobjMAPI = Value
        End Set
    End Property

    ''' <summary>
    ''' Application used by LoadAppts to create each new appointment item.
    ''' </summary>
    Public WriteOnly Property OutlookApplication() As OL.Application
        Set(ByVal Value As OL.Application)
            mobjApp = Value
        End Set
    End Property


    Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        MyBase.New()

        mcMisc = oMisc
        mcODBC = oODBC
        mlNumberOfAppointmentsAdded = 0

    End Sub

    ''' <summary>
    ''' Builds the demographic block appended to an item's body from the person row. An empty person
    ''' id returns no text; otherwise the heading is always written, but field lines appear only
    ''' when exactly one row matches.
    ''' </summary>
    Private Function LoadPatient(ByVal sPersonID As String) As String
        On Error GoTo LocalError

        Dim lRecordCount As Integer
        Dim iReturnCode As Short
        Dim hReturnCode As Short
        Dim masLocalData(,) As String
        Dim sText As String

        If sPersonID = vbNullString Then
            Exit Function
        End If

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "person"
            .Columns = "ssn, date_of_birth, sex, address_line_1, address_line_2, city, state, zip, home_phone"
            ' Single quotes in the id are doubled so the value stays inside the SQL string
            ' literal, e.g. O'X becomes O''X.
            .Where = "Where person_id = '" & Replace(sPersonID, "'", "''") & "'"
            hReturnCode = mcODBC.DBLoadArray(mcTrans, masLocalData, iReturnCode, lRecordCount)
            iReturnCode = mcMisc.Process(hReturnCode)
        End With

        sText = vbCr & "DEMOGRAPHIC INFORMATION" & vbCr & vbCr
        If lRecordCount = 1 Then
            ' Columns are read by position in the select list: 1 is the ssn passed through
            ' DBFormat, 2 the yyyymmdd birth date turned into mm/dd/yyyy by FormatDate.
            sText = sText & "SSN:" & vbTab & vbTab & vbTab & mcODBC.DBFormat(masLocalData(1, 1), TransTypeFormat.mmFormatSSNUM, True) & vbCr
            sText = sText & "DOB:" & vbTab & vbTab & vbTab & FormatDate(masLocalData(2, 1)) & vbCr
            sText = sText & "Sex:" & vbTab & vbTab & vbTab & masLocalData(3, 1) & vbCr
            sText = sText & "Address:" & vbTab & vbTab & masLocalData(4, 1) & vbCr
            sText = sText & vbTab & vbTab & vbTab & masLocalData(5, 1) & vbCr
            sText = sText & "City:" & vbTab & vbTab & vbTab & masLocalData(6, 1) & vbCr
            sText = sText & "State:" & vbTab & vbTab & vbTab & masLocalData(7, 1) & vbCr
            sText = sText & "Zip:" & vbTab & vbTab & vbTab & masLocalData(8, 1) & vbCr
            sText = sText & "Home Phone:" & vbTab & vbTab & masLocalData(9, 1) & vbCr
        End If

' Reached both normally and after LocalError, so cleanup and ReRaiseError run in either case and
' the function still returns whatever text was built so far.
LocalExit:
        masLocalData = Nothing
        mcMisc.ReRaiseError()
        LoadPatient = sText
        Exit Function

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "LoadPatient")
        Resume LocalExit
    End Function


    ''' <summary>
    ''' Replaces or tops up the exported items for msResourceID and counts how many new items are
    ''' saved.
    ''' </summary>
    Public Sub LoadAppts(Optional ByVal bDeleteApptsInd As Boolean = True, Optional ByVal bDeleteHistoricalApptsInd As Boolean = True)
        On Error GoTo LocalError

        Dim iReturnCode As Short
        Dim lRecordCount As Integer
        Dim iNumberOfItemsDB As Integer
        Dim hReturnCode As Short
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim indx As Integer
        Dim bAddAppointment As Boolean
        Dim oApp As OL.AppointmentItem
        Dim sToday As String
        Dim sProviderName As String
        Dim sProviderAddress As String
        Dim sDescription As String
        Dim masLocalData(,) As String
        Dim sUserDefinedFields As String
        Dim sUserDefined1 As String
        Dim sUserDefined2 As String

        mlNumberOfAppointmentsAdded = 0
        ' Deletion happens before any query, so with the default arguments the run replaces
        ' earlier exported items instead of checking each one for a duplicate.
        If bDeleteApptsInd = True Then
            Call DeleteItems(bDeleteHistoricalApptsInd)
        End If

        ' Get User Defined Field names.
        sUserDefinedFields = LoadUserDefinedFields(msResourceID)
        ' LoadUserDefinedFields joins the two labels with "|"; the first and second pieces become
        ' the captions LoadAppt writes in each body.
        sUserDefined1 = mcMisc.StringParse(sUserDefinedFields, "|", 1, 1)
        sUserDefined2 = mcMisc.StringParse(sUserDefinedFields, "|", 2, 2)

        ' Get the Patients.
        sToday = mcODBC.DBGetDateTime("YYYYMMDD")

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "appointments ap, appointment_members am"
            .Columns = "ap.last_name, ap.first_name, ap.appt_date, ap.begintime, ap.endtime, ap.person_id, ap.appt_id, ap.event_id, ap.location_id, ap.duration"
            ' The window is ap.appt_date strictly after yesterday and strictly before today plus
            ' NumberOfDays, so NumberOfDays "7" covers today and the six days after. The yyyymmdd
            ' database date is rebuilt as mm/dd/yyyy for CDate. Only rows not cancelled or
            ' deleted, of appt_type 'U', booked for this resource in the current practice are
            ' read, and the appt_date join keeps the member row for the same day.
            .Where = "where ap.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and am.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and ap.appt_id = am.appt_id and am.resource_id = '" & Replace(msResourceID, "'", "''") & "' and ap.appt_date > '" & mcODBC.DBFormat(VB6.Format(DateAdd(DateInterval.Day, -1, CDate(Mid(sToday, 5, 2) & "/" & VB.Right(sToday, 2) & "/" & VB.Left(sToday, 4))), "MM/DD/YYYY"), TransTypeFormat.mmFormatDate, False) & "' and ap.appt_date < '" & mcODBC.DBFormat(VB6.Format(DateAdd(DateInterval.Day, CInt(msNumberOfDays), CDate(Mid(sToday, 5, 2) & "/" & VB.Right(sToday, 2) & "/" & VB.Left(sToday, 4))), "MM/DD/YYYY"), TransTypeFormat.mmFormatDate, False) & "' and (ap.cancel_ind = 'N') and (ap.delete_ind = 'N') and ap.appt_type = 'U' and ap.appt_date = am.appt_date "
            .OrderBy = "order by ap.appt_date"
            hReturnCode = mcODBC.DBLoadArray(mcTrans, masData, iReturnCode, lRecordCount)
            iReturnCode = mcMisc.Process(hReturnCode)
        End With

        For i = 1 To CInt(lRecordCount)

            With mcTrans
                .Init()
                .Trans = "SELECT"
                .Table = "events"
                .Columns = "event"
                .Where = "Where event_id = '" & Replace(masData(8, i), "'", "''") & "'"
                hReturnCode = mcODBC.DBLoadArray(mcTrans, masLocalData, iReturnCode, iNumberOfItemsDB)
                iReturnCode = mcMisc.Process(hReturnCode)
            End With

            ' The filter uses Outlook's Find syntax with bracketed property names and quoted
            ' values; subject, start, end and location are built the same way as the new item's
            ' fields below, so an item exported earlier from the same data matches.
            sDescription = "[Subject] = """ & masData(1, i) & ", " & masData(2, i) & " - " & masLocalData(1, 1) & """"
            sDescription = sDescription & " and [Start] = """ & FormatTime(masData(4, i)) & " " & FormatDate(masData(3, i)) & """"
            sDescription = sDescription & " and [End] = """ & FormatTime(masData(5, i)) & " " & FormatDate(masData(3, i)) & """"
            sDescription = sDescription & " and [Location] = """ & GetEntry("location_mstr", "location_name", "location_id", masData(9, i)) & """"

            ' When old items were already deleted there is nothing to match, so the search runs
            ' only when bDeleteApptsInd is False.
            bAddAppointment = True
            If bDeleteApptsInd = False Then
                If FindItem(sDescription) = True Then
                    bAddAppointment = False
                End If
            End If

            If bAddAppointment = True Then
                ' Make a new one.
                oApp = mobjApp.CreateItem(OL.OlItemType.olAppointmentItem)

                With oApp
                    ' The category is what DeleteItems and FindItem restrict on; an item without
                    ' it would never be found or removed by later runs.
                    .Categories = "ZendeZa"
                    .Subject = masData(1, i) & ", " & masData(2, i) & " - " & masLocalData(1, 1)
                    ' The body is the appointment block first, then the demographic block, which
                    ' starts with its own line break.
                    .Body = LoadAppt(masData(7, i), sUserDefined1, sUserDefined2) & LoadPatient(masData(6, i))
                    ' FormatTime and FormatDate turn stored hhmm and yyyymmdd values into text
                    ' Outlook parses as a date-time, e.g. begintime "1430" becomes "02:30 PM"
                    ' followed by the mm/dd/yyyy date.
                    .Start = FormatTime(masData(4, i)) & " " & FormatDate(masData(3, i))
                    .End = FormatTime(masData(5, i)) & " " & FormatDate(masData(3, i))
                    ' Duration is in minutes and is assigned after End, so the stored duration
                    ' column decides the item's final end time.
                    .Duration = CInt(masData(10, i))
                    .Location = GetEntry("location_mstr", "location_name", "location_id", masData(9, i))
                    .BusyStatus = OL.OlBusyStatus.olBusy
                    .IsOnlineMeeting = False
                    .AllDayEvent = False
                    .Importance = OL.OlImportance.olImportanceNormal
                    .ReminderOverrideDefault = False
                    .Resources = Nothing
                    .MeetingStatus = OL.OlMeetingStatus.olNonMeeting
                    ' If Save fails, control jumps to LocalError before the counter below is
                    ' raised, so the count covers only saved items.
                    .Save()
                End With

                mlNumberOfAppointmentsAdded = mlNumberOfAppointmentsAdded + 1
            End If

        Next i

' Reached both normally and after an error; the arrays and item reference are released before
' ReRaiseError.
LocalExit:
        masData = Nothing
        masLocalData = Nothing
        oApp = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "LoadAppts")
        Resume LocalExit
    End Sub


    ''' <summary>
    ''' Builds the appointment block of the body from one appointments row; sDefined1 and sDefined2
    ''' are the practice's labels used as captions for columns 3 and 4. Field lines appear only when
    ''' exactly one row matches the id.
    ''' </summary>
    Private Function LoadAppt(ByVal sApptID As String, ByVal sDefined1 As String, ByVal sDefined2 As String) As String
        On Error GoTo LocalError

        Dim lRecordCount As Integer
        Dim iReturnCode As Short
        Dim hReturnCode As Short
        Dim masLocalData(,) As String
        Dim sText As String
        Dim sProviderName As String

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "appointments"
            .Columns = "description, details, user_defined1, user_defined2, proc_as_precept_ind, confirm_ind, appt_kept_ind, rendering_provider_id, refer_provider_id"
            .Where = "Where appt_id='" & Replace(sApptID, "'", "''") & "'"
            hReturnCode = mcODBC.DBLoadArray(mcTrans, masLocalData, iReturnCode, lRecordCount)
            iReturnCode = mcMisc.Process(hReturnCode)
        End With

        sText = "APPOINTMENT INFORMATION" & vbCr & vbCr
        If lRecordCount = 1 Then
            sText = sText & "Description:" & vbTab & vbTab & masLocalData(1, 1) & vbCr
            sText = sText & "Details:" & vbTab & vbTab & vbTab & masLocalData(2, 1) & vbCr
            sText = sText & sDefined1 & ":" & vbTab & vbTab & masLocalData(3, 1) & vbCr
            sText = sText & sDefined2 & ":" & vbTab & vbTab & masLocalData(4, 1) & vbCr
            sText = sText & "With Resident:" & vbTab & vbTab & masLocalData(5, 1) & vbCr
            sText = sText & "Confirmed:" & vbTab & vbTab & masLocalData(6, 1) & vbCr
            sText = sText & "Kept:" & vbTab & vbTab & vbTab & masLocalData(7, 1) & vbCr
            ' GetEntry returns empty text for an empty provider id, so a missing rendering
            ' provider leaves the line blank.
            sProviderName = GetEntry("provider_mstr", "description", "provider_id", masLocalData(8, 1))
            sText = sText & "Rendering Provider:" & vbTab & sProviderName & vbCr
            ' The referring provider is looked up only when its id is non-empty; otherwise empty
            ' text is written.
            sProviderName = CStr(IIf(masLocalData(9, 1) <> vbNullString, GetEntry("provider_mstr", "description", "provider_id", masLocalData(9, 1)), vbNullString))
            sText = sText & "Referring Provider:" & vbTab & sProviderName & vbCr
        End If

LocalExit:
        masLocalData = Nothing
        mcMisc.ReRaiseError()
        LoadAppt = sText
        Exit Function

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "LoadAppt")
        Resume LocalExit
    End Function

    ''' <summary>
    ''' Reads the practice's two user-defined labels, finding the practice through the resource's
    ''' row, and returns them as "label1|label2". The first row is read without checking the count.
    ''' </summary>
    Private Function LoadUserDefinedFields(ByVal sResourceID As String) As String
        On Error GoTo LocalError

        Dim lRecordCount As Integer
        Dim iReturnCode As Short
        Dim hReturnCode As Short
        Dim masLocalData(,) As String
        Dim sText As String

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "as_user_defined_one, as_user_defined_two"
            .Table = "practice_as"
            .Where = "Where practice_id = (select practice_id from resources where resource_id = '" & Replace(sResourceID, "'", "''") & "')"
            hReturnCode = mcODBC.DBLoadArray(mcTrans, masLocalData, iReturnCode, lRecordCount)
            iReturnCode = mcMisc.Process(hReturnCode)
        End With

        sText = masLocalData(1, 1) & "|" & masLocalData(2, 1)

LocalExit:
        masLocalData = Nothing
        mcMisc.ReRaiseError()
        LoadUserDefinedFields = sText
        Exit Function

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "LoadUserDefinedFields")
        Resume LocalExit
    End Function


    ''' <summary>
    ''' Returns one column from the row whose sCheckField equals sID, or empty text when sID is
    ''' empty or the match count is not exactly one. Only sID is quoted and escaped; table, column
    ''' and key names go into the SQL as given, so callers pass fixed names.
    ''' </summary>
    Private Function GetEntry(ByVal sTable As String, ByVal sColumn As String, ByVal sCheckField As String, ByVal sID As String) As String

        On Error GoTo LocalError

        Dim lRecordCount As Integer
        Dim iReturnCode As Short
        Dim hReturnCode As Short
        Dim masLocalData(,) As String

        If sID = vbNullString Then
            Exit Function
        End If

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTable
            .Columns = sColumn
            .Where = "Where " & sCheckField & "='" & Replace(sID, "'", "''") & "'"
            hReturnCode = mcODBC.DBLoadArray(mcTrans, masLocalData, iReturnCode, lRecordCount)
            iReturnCode = mcMisc.Process(hReturnCode)
        End With

        If lRecordCount = 1 Then
            GetEntry = masLocalData(1, 1)
        Else
            GetEntry = vbNullString
        End If

LocalExit:
        masLocalData = Nothing
        mcMisc.ReRaiseError()
        Exit Function

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "GetEntry")
        Resume LocalExit
    End Function

    Private Function FormatTime(ByVal sTime As String) As String
        ' Splits an hhmm string into its first and last two characters and formats them with the
        ' VB6 "Medium Time" pattern, e.g. "0905" gives "09:05 AM".
        FormatTime = VB6.Format(Left(sTime, 2) & ":" & VB.Right(sTime, 2), "Medium Time")
    End Function

    ''' <summary>
    ''' Removes tagged items from the default calendar. Items starting at or after today's database
    ''' date are always removed; earlier ones only when bDeleteHistoricalApptsInd is True.
    ''' </summary>
    Private Sub DeleteItems(Optional ByVal bDeleteHistoricalApptsInd As Boolean = True)
        On Error GoTo LocalError

        Dim iResult As Short
        Dim iCounter As Short
        Dim ListAppointments As OL.Items
        Dim RestrictItem As OL.Items
        Dim AppointmentItem As OL.AppointmentItem

        'Access outlook defined default Outlook calendar folder
        ListAppointments = mobjMAPI.GetDefaultFolder(OL.OlDefaultFolders.olFolderCalendar).Items

        'Restrict filter items only ZendeZa category items.
        RestrictItem = ListAppointments.Restrict("[Categories] = ""ZendeZa""")

        ' Remove appointment entries in Outlook. Loop from Last To First otherwise we miss records.
        For iCounter = RestrictItem.Count To 1 Step -1
            ' Today is the database date at midnight, so an item that started earlier today still
            ' counts as current and is deleted by the second branch.
            If RestrictItem.Item(iCounter).start < CDate(mcODBC.DBGetDateTime("MM/DD/YYYY")) And bDeleteHistoricalApptsInd Then
                RestrictItem.Item(iCounter).Delete()
            ElseIf RestrictItem.Item(iCounter).start >= CDate(mcODBC.DBGetDateTime("MM/DD/YYYY")) Then
                RestrictItem.Item(iCounter).Delete()
            End If
        Next

LocalExit:
        ListAppointments = Nothing
        RestrictItem = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "DeleteItems")
        Resume LocalExit
    End Sub

    ''' <summary>
    ''' Returns True when an item tagged ZendeZa in the default calendar matches sFilter; otherwise,
    ''' or after an error, the function's default False is returned.
    ''' </summary>
    Private Function FindItem(ByVal sFilter As String) As Boolean
        On Error GoTo LocalError

        Dim ListAppointments As OL.Items
        Dim RestrictItem As OL.Items
        Dim AppointmentItem As OL.AppointmentItem

        'Access outlook defined default Outlook calendar folder
        ListAppointments = mobjMAPI.GetDefaultFolder(OL.OlDefaultFolders.olFolderCalendar).Items

        'Restrict filter items only ZendeZa category items.
        RestrictItem = ListAppointments.Restrict("[Categories] = ""ZendeZa""")

        ' Find runs on the restricted set, so untagged calendar entries with the same subject and
        ' times never count as matches.
        If RestrictItem.Count > 0 Then
            AppointmentItem = RestrictItem.Find(sFilter)
            If Not AppointmentItem Is Nothing Then
                FindItem = True
            End If
        End If

LocalExit:
        ListAppointments = Nothing
        RestrictItem = Nothing
        AppointmentItem = Nothing

        mcMisc.ReRaiseError()
        Exit Function

LocalError:
        mcMisc.MMErrorMsg(Err, "NGEPMAppointments", "FindItem")
        Resume LocalExit
    End Function

End Class
