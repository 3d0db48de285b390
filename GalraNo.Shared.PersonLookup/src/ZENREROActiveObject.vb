' Tracks the user's current and previous patient and account selections, and resolves a display
' name from the database when the caller passes none. Each Set method clears its related fields
' first, then validates its input, stores the IDs, fills in a missing name by query, and finally
' posts a change message through gcPlaybook. The constructor assigns the shared gcMisc, gcODBC and
' gcPlaybook references, so it must run before any Set method or chart check. The two ShowMenu
' functions pass the stored source, button and menu-specific values to the popup menu helpers.
Imports GalraNo.Core.Data.ADOHelpers
Imports GalraNo.Data

Public Class ZENREROActiveObject

	''' <summary>
	''' Shown as an exclamation box by SetActivePatient and by both account setters whenever an
	''' input check fails.
	''' </summary>
	Private Const mmInternalErrorMsg As String = "Internal error attempting to set active object.  Validation failed."

	Private mlNumRows As Integer
	Private miNumCols As Short
	Private masSQLData(,) As String

	Private mcTrans As New Epm.Components.Odbc.MITAREXTransType

	''' <summary>
	''' Stored and returned by the Index property only; nothing else in the class reads it.
	''' </summary>
	Private miIndex As Short
	''' <summary>
	''' The source, button and access flag below are set only through write-only properties and are
	''' read only by the two ShowMenu functions.
	''' </summary>
	Private meAOSource As ActiveObjectSource
    Private moButton As Object
	Private mbAllowPatAccess As Boolean

    'Active patient attributes
	Private msPersonID As String
    Private msPersonNbr As String
	''' <summary>
	''' MRN, DOB, names and SSN are filled only by SetPreviousPatientAttributes or by their own
	''' property setters, never by SetActivePatient.
	''' </summary>
	Private msMRN As String
	Private msDOB As String
	Private msLastName As String
	Private msFirstName As String
	Private msSSN As String
	''' <summary>
	''' True only when DoesChartExist found exactly one patient row for the person in the current
	''' practice.
	''' </summary>
	Private mbChartExists As Boolean
    Private msPatientName As String
    ''' <summary>
    ''' The menu name and ID are kept apart from msPatientName and msPersonID so that a menu can be
    ''' shown for a person other than the active one.
    ''' </summary>
    Private msPatientNameMenu As String
	Private msPersonIDMenu As String
	''' <summary>
	''' Set by SetActivePatient even when no chart or person row was found; SetPreviousPatient never
	''' changes it.
	''' </summary>
	Private mbActivePatientExists As Boolean

	'Active account attributes
	Private msAccountID As String
    Private msAccountName As String
	Private msGuarID As String
	Private msGuarType As String
	Private mbActiveAccountExists As Boolean

	''' <summary>
	''' Resets patient and account identity, names and flags without posting any message. The first
	''' and last name, SSN and DOB fields are left untouched, as are the menu source, button, access
	''' flag and index.
	''' </summary>
	Public Sub Clear()
		msPersonID = Nothing
		msMRN = Nothing
        msPersonNbr = Nothing
		msPersonIDMenu = Nothing
		mbChartExists = False
        msPatientName = Nothing
        msPatientNameMenu = Nothing
        mbActivePatientExists = False
		msAccountID = Nothing
        msAccountName = Nothing
		msGuarID = Nothing
		msGuarType = Nothing
        mbActiveAccountExists = False
	End Sub

    ''' <summary>
    ''' Stores the three components in shared references that every later query, message box and
    ''' posted message depends on.
    ''' </summary>
    Public Sub New(ByVal oMisc As Epm.Components.Misc.MITAREXMisc, _
    ByVal oODBC As Epm.Components.Odbc.NGEPMCDB, ByVal oPlayBook As Epm.Components.Playbook.MITAREXPlayBook)
        MyBase.New()
		gcMisc = oMisc
		gcODBC = oODBC
		gcPlaybook = oPlayBook
	End Sub

	Public WriteOnly Property AOSource() As ActiveObjectSource
		Set(Value As ActiveObjectSource)
			meAOSource = Value
		End Set
	End Property

	Public WriteOnly Property AllowPatAccess() As Boolean
		Set(Value As Boolean)
			mbAllowPatAccess = Value
		End Set
	End Property

    Public WriteOnly Property Button() As Object
		Set(Value As Object)
			moButton = Value
		End Set
	End Property

	Public ReadOnly Property ChartExists() As Boolean
		Get
			Return mbChartExists
		End Get
	End Property

    Public Property MRN() As String
        Get
            Return msMRN
        End Get
        Set(ByVal Value As String)
            msMRN = Value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return msFirstName
        End Get
        Set(ByVal Value As String)
            msFirstName = Value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return msLastName
        End Get
        Set(ByVal Value As String)
            msLastName = Value
        End Set
    End Property

    Public Property SSN() As String
        Get
            Return msSSN
        End Get
        Set(ByVal Value As String)
            msSSN = Value
        End Set
    End Property

    Public Property DOB() As String
        Get
            Return msDOB
        End Get
        Set(ByVal Value As String)
            msDOB = Value
        End Set
    End Property

    Public Property PersonNbr() As String
        Get
            Return msPersonNbr
        End Get
        Set(ByVal Value As String)
            msPersonNbr = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = Value
        End Set
    End Property

	Public WriteOnly Property PersonIDMenu() As String
		Set(Value As String)
			msPersonIDMenu = Value
		End Set
	End Property

    Public Property AccountID() As String
        Get
            Return msAccountID
        End Get
        Set(ByVal Value As String)
            msAccountID = Value
        End Set
    End Property

    Public Property AccountName() As String
        Get
            Return msAccountName
        End Get
        Set(ByVal Value As String)
            msAccountName = Value
        End Set
    End Property

	Public ReadOnly Property GuarID() As String
		Get
			Return msGuarID
		End Get
	End Property

	''' <summary>
	''' Returns the stored type upper-cased. Because the account setters accept only an exact "P" or
	''' "E", the stored value is already upper case once it has been set.
	''' </summary>
	Public ReadOnly Property GuarType() As String
		Get
			Return UCase(msGuarType)
		End Get
	End Property

    Public Property PatientName() As String
        Get
            Return msPatientName
        End Get
        Set(ByVal Value As String)
            msPatientName = Value
        End Set
    End Property

	Public WriteOnly Property PatientNameMenu() As String
		Set(Value As String)
			msPatientNameMenu = Value
		End Set
	End Property

	Public ReadOnly Property ActiveAccountExists() As Boolean
		Get
			Return mbActiveAccountExists
		End Get
	End Property

	Public ReadOnly Property ActivePatientExists() As Boolean
		Get
			Return mbActivePatientExists
		End Get
	End Property

	Public Property Index() As Short
		Get
			Return miIndex
		End Get
		Set(ByVal Value As Short)
			miIndex = Value
		End Set
	End Property

	''' <summary>
	''' Uses the values last given to PersonIDMenu and PatientNameMenu, so set those and Button
	''' before calling; the final argument is always passed as Nothing.
	''' </summary>
	Public Function MMActiveObjectPatientShowMenu() As ActiveObjectPopupMenuID
		Return MMActiveObjPatientShowMenu(meAOSource, moButton, msPersonIDMenu, msPatientNameMenu, mbAllowPatAccess, Nothing)
	End Function

	''' <summary>
	''' Unlike the patient menu, this one uses the active account ID stored by SetActiveAccount or
	''' SetPreviousAccount.
	''' </summary>
	Public Function MMActiveObjectAccountShowMenu() As ActiveObjectPopupMenuID
		Return MMActiveObjAccountShowMenu(meAOSource, moButton, msAccountID)
	End Function

	''' <summary>
	''' Returns True only when exactly one patient row matches both the person and
	''' gcMisc.PracticeID. Zero rows or several rows give False. A null, empty or whitespace ID
	''' returns False without any query. The ByRef argument is never changed.
	''' </summary>
	Public Function DoesChartExist(ByRef sPersonID As String) As Boolean
        Dim bReturnVal As Boolean = False
        Dim sSql As String = String.Empty
        Dim parameters As New List(Of SmartParam)

        If String.IsNullOrWhiteSpace(sPersonID) Then
            Return bReturnVal
        End If

        parameters.Add(New SmartParam("@PersonID", sPersonID, ParameterDirection.Input))
        parameters.Add(New SmartParam("@PracticeID", gcMisc.PracticeID, ParameterDirection.Input))
        sSql = "SELECT med_rec_nbr FROM patient WHERE person_id = @PersonID and practice_id = @PracticeID"

        Using db As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
            Using smartTable = New SmartDataTable(sSql, db, parameters.ToArray)
                Using Patients = smartTable.DataTable
                    If Patients.Rows.Count = 1 Then bReturnVal = True
                End Using
            End Using
        End Using
        Return bReturnVal
    End Function

	''' <summary>
	''' Clears the patient identity and flags, rejects a Nothing ID, checks the chart, and then
	''' resolves the display name from sName or from the person table. Finally it posts the
	''' active-patient message.
	''' </summary>
	Public Sub SetActivePatient(ByVal sPersonID As String, Optional ByVal sName As String = Nothing)
		Dim sFirstName As String
		Dim sMiddleName As String
		Dim sLastName As String
        Dim parameters As New List(Of SmartParam)
        Dim sSql As String = String.Empty

        sSql = String.Empty
        sFirstName = String.Empty
        sMiddleName = String.Empty
        sLastName = String.Empty


		' These are cleared before validation, so a rejected call leaves no stale active patient
		' behind.
		msPersonID = Nothing
		mbChartExists = False
        msPatientName = Nothing
		mbActivePatientExists = False

		' Only Nothing is rejected here; an empty string passes, reaches DoesChartExist, and
		' yields a chart flag of False.
		If IsNothing(sPersonID) Then
			gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If

		msPersonID = sPersonID

		mbChartExists = DoesChartExist(sPersonID)

		mbActivePatientExists = True
        ' A blank or whitespace-only sName is ignored, so the name is looked up instead.
        If Not String.IsNullOrWhiteSpace(sName) Then
            msPatientName = sName
        End If


        If String.IsNullOrEmpty(msPatientName) Then
            parameters.Add(New SmartParam("@PersonID", sPersonID, ParameterDirection.Input))
            sSql = "SELECT first_name, middle_name, last_name FROM person WHERE person_id = @PersonID"
            Using db As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using smartTable = New SmartDataTable(sSql, db, parameters.ToArray)
                    Using Person = smartTable.DataTable
                        ' If the person row is missing or duplicated, msPatientName stays Nothing
                        ' and the message is still posted with Nothing.
                        If Person.Rows.Count = 1 Then
                            sFirstName = Person.Rows(0).Item(0).ToString.Trim
                            sMiddleName = Person.Rows(0).Item(1).ToString.Trim
                            sLastName = Person.Rows(0).Item(2).ToString.Trim
                            ' For example, first "Ann", middle "B", last "Lee" gives "Lee, Ann B",
                            ' while first "Ann" with no middle name gives "Lee, Ann" once Trim
                            ' removes the trailing space. When both middle and last names are
                            ' empty, only "Ann" is used.
                            If String.IsNullOrEmpty(sMiddleName) And String.IsNullOrEmpty(sLastName) Then
                                msPatientName = sFirstName
                            Else
                                msPatientName = String.Concat(sLastName, ", ", sFirstName, " ", sMiddleName).Trim
                            End If
                        End If
                    End Using
                End Using
            End Using
        End If

        ' Posted on every successful path, so listeners receive the resolved name or Nothing.
        gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.msgChanPatActive, Nothing, msPatientName)
	End Sub

	''' <summary>
	''' Fills the person detail fields from person joined to patient. A person with no patient row
	''' matches nothing, and the join is not limited to the practice, so several patient rows also
	''' give a count other than 1. In either case the fields keep their earlier values, because they
	''' are not cleared first.
	''' </summary>
	Public Sub SetPreviousPatientAttributes(ByRef sPersonID As String)
		Dim sSQL As New Text.StringBuilder
        Dim parameters As New List(Of SmartParam)

		Try

			If Not String.IsNullOrEmpty(sPersonID) Then
                parameters.Add(New SmartParam("@PersonID", sPersonID, ParameterDirection.Input))
                sSQL.Append("SELECT p.first_name, p.middle_name, p.last_name, p.ssn, p.date_of_birth,p.person_nbr,pp.med_rec_nbr ")
                sSQL.Append("FROM person p inner join patient pp on pp.person_id=p.person_id ")
                sSQL.Append("WHERE p.person_id = @PersonID")

                Using db As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                    Using smartTable = New SmartDataTable(sSQL.ToString, db, parameters.ToArray)
                        Using rcdset = smartTable.DataTable
                            If rcdset.Rows.Count = 1 Then
                                msLastName = rcdset.Rows(0).Item("last_name").ToString
                                msFirstName = rcdset.Rows(0).Item("first_name").ToString
                                msSSN = rcdset.Rows(0).Item("ssn").ToString
                                msPersonNbr = rcdset.Rows(0).Item("person_nbr").ToString
                                ' The raw date text is passed through gcODBC.DBFormat with the
                                ' transstr format before it is stored.
                                msDOB = gcODBC.DBFormat(rcdset.Rows(0).Item("date_of_birth").ToString, Epm.Components.Odbc.TransTypeFormat.transstr, True)
                                msMRN = rcdset.Rows(0).Item("med_rec_nbr").ToString
                            End If
                        End Using
                    End Using
                End Using
			End If
		Catch ex As Exception
			gcMisc.MMErrorMsg(ex, "", "")
		End Try

	End Sub

    ''' <summary>
    ''' Mirrors SetActivePatient for the previous patient with four differences: a missing ID exits
    ''' silently, mbActivePatientExists is not touched, a whitespace-only sName is kept as the name,
    ''' and the previous-patient message channel is used.
    ''' </summary>
    Public Sub SetPreviousPatient(ByRef sPersonID As String, Optional ByRef sName As String = Nothing)
        Dim sFirstName As String = String.Empty
        Dim sMiddleName As String = String.Empty
        Dim sLastName As String = String.Empty
        Dim sSql As String = String.Empty
        Dim parameters As New List(Of SmartParam)

        msPersonID = Nothing
        mbChartExists = False
        msPatientName = Nothing

        ' A VB string comparison treats Nothing and "" as equal, so an empty ID also exits here,
        ' before the chart check and without posting a message.
        If sPersonID = Nothing Then
            Exit Sub
        End If

        msPersonID = sPersonID
        mbChartExists = DoesChartExist(sPersonID)

        If Not String.IsNullOrEmpty(sName) Then
            msPatientName = sName
        End If

        If String.IsNullOrEmpty(msPatientName) Then
            parameters.Add(New SmartParam("@PersonID", sPersonID, ParameterDirection.Input))
            sSql = "SELECT first_name, middle_name, last_name FROM person WHERE person_id = @PersonID"
            Using db As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using smartTable = New SmartDataTable(sSql, db, parameters.ToArray)
                    Using Person = smartTable.DataTable
                        If Person.Rows.Count = 1 Then
                            sFirstName = Person.Rows(0).Item(0).ToString.Trim
                            sMiddleName = Person.Rows(0).Item(1).ToString.Trim
                            sLastName = Person.Rows(0).Item(2).ToString.Trim
                            If String.IsNullOrEmpty(sMiddleName) And String.IsNullOrEmpty(sLastName) Then
                                msPatientName = sFirstName
                            Else
                                msPatientName = String.Concat(sLastName, ", ", sFirstName, " ", sMiddleName).Trim
                            End If
                        End If
                    End Using
                End Using
            End Using
        End If

        gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.msgChanPatPrevious, Nothing, msPatientName)

    End Sub

	''' <summary>
	''' Clears all account fields and the exists flag first, then requires an account ID, a
	''' guarantor ID and a guarantor type of "P" or "E". Any failed check shows the same message box
	''' and leaves the account cleared.
	''' </summary>
	Public Sub SetActiveAccount(ByRef sAccountID As String, ByRef sGuarID As String, ByRef sGuarType As String, Optional ByRef sName As String = Nothing)
		Dim sFirstName As String
		Dim sMiddleName As String
		Dim sLastName As String
        Dim parameters As New List(Of SmartParam)
        Dim sSql As String = String.Empty

        sSql = String.Empty
        sFirstName = String.Empty
        sMiddleName = String.Empty
        sLastName = String.Empty

		msAccountID = Nothing
        msAccountName = Nothing
		msGuarID = Nothing
        msGuarType = Nothing
        mbActiveAccountExists = False

		If String.IsNullOrEmpty(sAccountID) Then
			gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If

		If String.IsNullOrEmpty(sGuarID) Then
			gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If

		If String.IsNullOrEmpty(sGuarType) Then
			gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
			Exit Sub
        End If

		' The comparison is exact and case-sensitive, so "p" or "e" is rejected.
		If Not sGuarType = "P" And Not sGuarType = "E" Then
			gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
			Exit Sub
		End If

		msAccountID = sAccountID
		msGuarID = sGuarID
        msGuarType = sGuarType
        mbActiveAccountExists = True
        If Not String.IsNullOrEmpty(sName) Then
            msAccountName = sName
        End If

		' The parameter is added even when sName makes the lookup unnecessary; it is used only by
		' the query below.
		parameters.Add(New SmartParam("@GuarID", sGuarID, ParameterDirection.Input))

        If String.IsNullOrEmpty(msAccountName) Then
            ' Type "E" reads the single name column from employer_mstr. Type "P" reads the three
            ' name parts from person and formats them as in SetActivePatient.
            If sGuarType = "E" Then
                sSql = "SELECT name FROM employer_mstr WHERE employer_id = @GuarID"
            Else
                sSql = "SELECT first_name, middle_name, last_name FROM person WHERE person_id = @GuarID"
            End If


            Using db As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using smartTable = New SmartDataTable(sSql, db, parameters.ToArray)
                    Using GuarantorNames = smartTable.DataTable
                        If GuarantorNames.Rows.Count = 1 Then
                            If sGuarType = "E" Then
                                ' The employer name is stored untrimmed, whereas each person name
                                ' part is trimmed before it is joined.
                                msAccountName = GuarantorNames.Rows(0).Item("name").ToString
                            Else
                                sFirstName = GuarantorNames.Rows(0).Item(0).ToString.Trim
                                sMiddleName = GuarantorNames.Rows(0).Item(1).ToString.Trim
                                sLastName = GuarantorNames.Rows(0).Item(2).ToString.Trim
                                If String.IsNullOrEmpty(sMiddleName) And String.IsNullOrEmpty(sLastName) Then
                                    msAccountName = sFirstName
                                Else
                                    msAccountName = String.Concat(sLastName, ", ", sFirstName, " ", sMiddleName).Trim
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
        End If

		' Posted with msAccountName, which stays Nothing if the guarantor row was missing or
		' duplicated.
		gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.msgChanAcctActive, Nothing, msAccountName)

	End Sub


    ''' <summary>
    ''' Uses the same validation and name lookup as SetActiveAccount, but it leaves
    ''' mbActiveAccountExists unchanged and posts on the previous-account channel.
    ''' </summary>
    Public Sub SetPreviousAccount(ByRef sAccountID As String, ByRef sGuarID As String, ByRef sGuarType As String, Optional ByRef sName As String = Nothing)
        Dim sFirstName As String
        Dim sMiddleName As String
        Dim sLastName As String
        Dim parameters As New List(Of SmartParam)
        Dim sSql As String = String.Empty

        sSql = String.Empty
        sFirstName = String.Empty
        sMiddleName = String.Empty
        sLastName = String.Empty

        ' The exists flag is deliberately not among the fields cleared, so an active account flag
        ' set earlier stays True even when validation fails.
        msAccountID = Nothing
        msAccountName = Nothing
        msGuarID = Nothing
        msGuarType = Nothing

        If String.IsNullOrEmpty(sAccountID) Then
            gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If String.IsNullOrEmpty(sGuarID) Then
            gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If String.IsNullOrEmpty(sGuarType) Then
            gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Not sGuarType = "P" And Not sGuarType = "E" Then
            gcMisc.ShowMessageBox(mmInternalErrorMsg, MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        msAccountID = sAccountID
        msGuarID = sGuarID
        msGuarType = sGuarType
        If Not String.IsNullOrEmpty(sName) Then
            msAccountName = sName
        End If

        If String.IsNullOrEmpty(msAccountName) Then
            ' Here the parameter is built only when a lookup is actually needed.
            parameters.Add(New SmartParam("@GuarID", sGuarID, ParameterDirection.Input))
            If sGuarType = "E" Then
                sSql = "SELECT name FROM employer_mstr WHERE employer_id = @GuarID"
            Else
                sSql = "SELECT first_name, middle_name, last_name FROM person WHERE person_id = @GuarID"
            End If

            Using db As New DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance)
                Using smartTable = New SmartDataTable(sSql, db, parameters.ToArray)
                    Using GuarantorNames = smartTable.DataTable
                        If GuarantorNames.Rows.Count = 1 Then
                            If sGuarType = "E" Then
                                msAccountName = GuarantorNames.Rows(0).Item("name").ToString
                            Else
                                sFirstName = GuarantorNames.Rows(0).Item(0).ToString.Trim
                                sMiddleName = GuarantorNames.Rows(0).Item(1).ToString.Trim
                                sLastName = GuarantorNames.Rows(0).Item(2).ToString.Trim
                                If String.IsNullOrEmpty(sMiddleName) And String.IsNullOrEmpty(sLastName) Then
                                    msAccountName = sFirstName
                                Else
                                    msAccountName = String.Concat(sLastName, ", ", sFirstName, " ", sMiddleName).Trim
                                End If
                            End If
                        End If
                    End Using
                End Using
            End Using
        End If


        ' Listeners on the previous-account channel receive the resolved name, or Nothing when no
        ' unique guarantor row was found.
        gcPlaybook.MMPostMessage(Epm.Components.Playbook.QBCalls.msgChanAcctPrevious, Nothing, msAccountName)

    End Sub


End Class
