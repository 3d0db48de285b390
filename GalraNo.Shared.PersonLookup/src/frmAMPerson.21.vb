' Code behind the person form that detects and logs edits, sets a primary employer, shows the age
' and checks contact details against practice preferences. Each change check compares a control's
' trimmed text with an original value kept in a module field, so the msClientDef*, msPatStatus,
' msOld* and masPHIOriginalValues fields must be loaded before the Track/Check methods run. For
' PHI fields, CheckPHIFieldForChange can pass one edit on to every related person: it walks the
' comma-separated msRelatedPersonIDs while GetOldValue and GetNewValue peel one vbCr-separated
' entry off each msOld* list in step. FormatPhone returns -2 on the first required contact field
' that fails, which stops the remaining checks.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.App

Partial Friend Class frmAMPerson
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Field numbers are 1-based and the controls 0-based, so field n is always paired with
    ''' txtSearchUD(n-1). Any runtime error is shown through gcMisc.MMErrorMsg instead of reaching
    ''' the caller.
    ''' </summary>
    Private Sub TrackClientDefinedFields()
		On Error GoTo ErrHandler

		CheckClientDefinedFieldForChange(1, msClientDef1, txtSearchUD(0).Text)
		CheckClientDefinedFieldForChange(2, msClientDef2, txtSearchUD(1).Text)
		CheckClientDefinedFieldForChange(3, msClientDef3, txtSearchUD(2).Text)
		CheckClientDefinedFieldForChange(4, msClientDef4, txtSearchUD(3).Text)
		CheckClientDefinedFieldForChange(5, msClientDef5, txtSearchUD(4).Text)
		CheckClientDefinedFieldForChange(6, msClientDef6, txtSearchUD(5).Text)
		CheckClientDefinedFieldForChange(7, msClientDef7, txtSearchUD(6).Text)
		CheckClientDefinedFieldForChange(8, msClientDef8, txtSearchUD(7).Text)
		CheckClientDefinedFieldForChange(9, msClientDef9, txtSearchUD(8).Text)
		CheckClientDefinedFieldForChange(10, msClientDef10, txtSearchUD(9).Text)
		CheckClientDefinedFieldForChange(11, msClientDef11, txtSearchUD(10).Text)
		CheckClientDefinedFieldForChange(12, msClientDef12, txtSearchUD(11).Text)
		CheckClientDefinedFieldForChange(13, msClientDef13, txtSearchUD(12).Text)
		CheckClientDefinedFieldForChange(14, msClientDef14, txtSearchUD(13).Text)
		
		Exit Sub
ErrHandler: 
		Call gcMisc.MMErrorMsg(Err, TypeName(Me), "TrackClientDefinedFields")
	End Sub
	
	''' <summary>
	''' Same pattern as the client-defined fields, for the single patient status combo.
	''' </summary>
	Private Sub TrackPatStatusFields()
        On Error GoTo ErrHandler

        CheckPatStatusFieldForChange(msPatStatus, Me.cboPatientStatus.Text)

        Exit Sub
ErrHandler:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "TrackPatStatusFields")
    End Sub

    ''' <summary>
    ''' Only the new value is trimmed before comparing, so a stored original with stray spaces
    ''' counts as a change. The change is always logged for msPersonID first; fan-out to related
    ''' persons happens only when bUpdateRelatedPersons is True and msRelatedPersonIDs holds at
    ''' least one ID.
    ''' </summary>
    Private Sub CheckPHIFieldForChange(ByRef sOldValue As String, ByRef sNewValue As String, ByRef sMessage As String, ByRef bUpdateRelatedPersons As Boolean)

        If Not Trim(sNewValue) = sOldValue Then
            LogPHISigEvents(sOldValue, Trim(sNewValue), sMessage, msPersonID)
            If msRelatedPersonIDs <> vbNullString And bUpdateRelatedPersons = True Then
                ' In VB.NET every name in this Dim gets the trailing type, so all the spos values
                ' are Short.
                Dim spos, spos2, spos3, spos4, spos5, spos6, spos7, spos8, spos9 As Short
                Dim sRelatedPerson As String
                Dim sOldAddress1, sOldAddress2, sOldCity, sOldState, sOldZip, sOldCountry, sOldCounty, sOldHomePhone As String
                Dim slen, sNewData, sNewDataValue As String
                ' Local copies let the loop consume the lists while the module fields keep their
                ' full contents.
                sNewData = msRelatedPersonIDs
                sOldAddress1 = msOldAddress1
                sOldAddress2 = msOldAddress2
                sOldCity = msOldCity
                sOldState = msOldState
                sOldZip = msOldZip
                sOldCountry = msOldCountry
                sOldCounty = msOldCounty
                sOldHomePhone = msOldHomePhone

                ' Example: IDs "12,34" and msOldCity "Rome" & vbCr & "Oslo". The first pass finds
                ' spos = 3, so the ID is "12", the old city is "Rome" and sOldCity becomes "Oslo".
                ' The second pass finds no comma, so the ID is "34" and the old city is "Oslo".
                Do
                    spos = InStr(1, sNewData, ",")
                    spos2 = InStr(1, sOldAddress1, vbCr) 'Find the start of Old Address1 Data
                    spos3 = InStr(1, sOldAddress2, vbCr) 'Find the start of Old Address2 Data
                    spos4 = InStr(1, sOldCity, vbCr) 'Find the start of Old City Data
                    spos5 = InStr(1, sOldState, vbCr)  'Find the start of Old State Data
                    spos6 = InStr(1, sOldZip, vbCr) 'Find the start of Old Zip Data
                    spos7 = InStr(1, sOldCountry, vbCr) 'Find the start of Old Country Data
                    spos8 = InStr(1, sOldCounty, vbCr) 'Find the start of Old County Data
                    spos9 = InStr(1, sOldHomePhone, vbCr) 'Find the start of Old Home Phone  Data

                    If spos > 0 Then
                        ' Mid up to spos keeps the comma, so the next line drops the last
                        ' character to get the bare ID.
                        sRelatedPerson = Mid(sNewData, 1, spos)
                        sNewDataValue = Mid(sRelatedPerson, 1, spos - 1)
                    Else
                        sNewDataValue = sNewData
                    End If

                    ' slen receives the old value for the current related person, not a length.
                    ' Each field repeats the same read-log-advance sequence, and the
                    ' masPHIOriginalValues index selects that field's original value.
                    GetOldValue(spos2, sOldAddress1, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(14), sNewValue, sMessage, "Billing Address1 Changed", sNewDataValue)
                    GetNewValue(spos2, sOldAddress1)
                    GetOldValue(spos3, sOldAddress2, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(16), sNewValue, sMessage, "Billing Address2 Changed", sNewDataValue)
                    GetNewValue(spos3, sOldAddress2)
                    GetOldValue(spos4, sOldCity, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(18), sNewValue, sMessage, "Billing City Changed", sNewDataValue)
                    GetNewValue(spos4, sOldCity)
                    GetOldValue(spos5, sOldState, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(20), sNewValue, sMessage, "Billing State Changed", sNewDataValue)
                    GetNewValue(spos5, sOldState)
                    GetOldValue(spos6, sOldZip, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(22), sNewValue, sMessage, "Billing Zip Changed", sNewDataValue)
                    GetNewValue(spos6, sOldZip)
                    GetOldValue(spos7, sOldCountry, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(24), sNewValue, sMessage, "Billing Country Changed", sNewDataValue)
                    GetNewValue(spos7, sOldCountry)
                    GetOldValue(spos8, sOldCounty, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(26), sNewValue, sMessage, "Billing County Changed", sNewDataValue)
                    GetNewValue(spos8, sOldCounty)
                    GetOldValue(spos9, sOldHomePhone, slen)
                    LogPHISigEventsData(slen, masPHIOriginalValues(10), sNewValue, sMessage, "Home Phone Changed", sNewDataValue)
                    GetNewValue(spos9, sOldHomePhone)

                    ' When the last ID has no comma the list is emptied, which ends the loop. Any
                    ' extra entries still left in the old-value lists are ignored.
                    If spos > 0 Then
                        sNewData = Mid(sNewData, spos + 1)
                    Else
                        sNewData = vbNullString
                    End If
                Loop While Len(sNewData)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the text before the vbCr at iPos, or the whole string when there is none. iPos must
    ''' come from InStr on the same string. A lone space is treated as a blank entry and read as "".
    ''' </summary>
    Private Sub GetOldValue(ByVal iPos As Integer, ByVal sOldData As String, ByRef sOldValue As String)
        If iPos > 0 Then
            Dim sCurData As String
            ' Mid up to iPos includes the vbCr itself, so the following line removes that last
            ' character.
            sCurData = Mid(sOldData, 1, iPos)
            sOldValue = Mid(sCurData, 1, iPos - 1)
        Else
            sOldValue = sOldData
        End If
        If sOldValue = " " Then sOldValue = ""
    End Sub
    ''' <summary>
    ''' Drops the consumed entry and its vbCr. With no delimiter the list is finished and becomes
    ''' vbNullString (Nothing), so later GetOldValue calls also return Nothing.
    ''' </summary>
    Private Sub GetNewValue(ByVal iPos As Integer, ByRef sNewData As String)
        If iPos > 0 Then
            sNewData = Mid(sNewData, iPos + 1)
        Else
            sNewData = vbNullString
        End If
    End Sub
    ''' <summary>
    ''' By default the value compared is the form's original, but when sCurrMessage contains
    ''' sMessage the just-entered sNewData is used. For example, if sMessage is "Billing City", only
    ''' the "Billing City Changed" step compares the new city. An event is logged only when an old
    ''' value exists (not Nothing) and the trimmed values differ.
    ''' </summary>
    Private Sub LogPHISigEventsData(ByVal sOldDataValue As String, ByVal sOldData As String, ByVal sNewData As String, sMessage As String, ByVal sCurrMessage As String, ByVal sPersonId As Object)
        Dim sNewDataValue As String
        sNewDataValue = sOldData
        If sCurrMessage.Contains(sMessage) Then sNewDataValue = sNewData
        ' A Nothing old value means the related person's list ran out, and nothing is logged.
        If Not sOldDataValue Is Nothing Then
            If Not Trim(sNewDataValue) = Trim(sOldDataValue) Then
                LogPHISigEvents(sOldDataValue, sNewDataValue, sCurrMessage, sPersonId)
            End If
        End If
    End Sub
    ''' <summary>
    ''' iField tells LogClientDefinedSigEvent which of the fourteen fields changed.
    ''' </summary>
    Private Sub CheckClientDefinedFieldForChange(ByRef iField As Short, ByRef sOldValue As String, ByRef sNewValue As String)
        If Not Trim(sNewValue) = sOldValue Then
            LogClientDefinedSigEvent(iField, sOldValue, Trim(sNewValue))
        End If
    End Sub
    Private Sub CheckPatStatusFieldForChange(ByRef sOldValue As String, ByRef sNewValue As String)

        If Not Trim(sNewValue) = sOldValue Then
            LogPatStatusSigEvent(sOldValue, Trim(sNewValue))
        End If
    End Sub
    ''' <summary>
    ''' Builds two statements for a single DBExecManyTS call: first clear the person's current
    ''' primary employer, then mark the employer selected in the grid. If the order were reversed,
    ''' the first statement would also clear the new primary. The array is filled from index 1, so
    ''' element 0 stays Nothing.
    ''' </summary>
    Private Sub MakePrimary()

        Dim uTrans(2) As MITAREXTransTSType

        'Must update as primary in person to be saved.
        uTrans(1) = New MITAREXTransTSType
        ' Single quotes are doubled so the IDs can sit inside SQL string literals.
        uTrans(1).Sql = "Update person_employers set primary_ind = 'N' where person_id = '" & Replace(msPersonID, "'", "''") & "' and primary_ind = 'Y'"
        uTrans(1).Signature = SignatureFormat.NoSigning
        uTrans(2) = New MITAREXTransTSType
        ' The employer ID is read from column 0 of the grid's current row, so a row must be
        ' selected before this is called.
        uTrans(2).Sql = "Update person_employers set primary_ind = 'Y' where person_id = '" & Replace(msPersonID, "'", "''") & "' and employer_id = '" & Replace(mclstEmployers.TextMatrix(mclstEmployers.ListIndex, 0), "'", "''") & "'"
        uTrans(2).Signature = SignatureFormat.NoSigning
        Call gcMisc.Process(gcODBC.DBExecManyTS(uTrans))
    End Sub
    ''' <summary>
    ''' The box is cleared first, so a missing or invalid birth date leaves it blank.
    ''' </summary>
    Private Sub FormatAge()
        Dim dblAge As Double
        txtAge.Text = vbNullString 'empty the age text box...

        If Not IsDate(txtBirthDate.Text) Then 'no date entered so leave the age blank..
            Exit Sub
        End If

        ' The birth date is first converted to the server date format, and the result is then
        ' formatted as an integer for display.
        txtAge.Text = gcODBC.DBFormat(gcODBC.DBFormat(txtBirthDate.Text, TransTypeFormat.dbDateServer), TransTypeFormat.mmFormatInt, True)
        dblAge = Val(Trim(txtAge.Text))
        ' Val turns non-numeric text into 0, so such an age also shows as under 18. Example: "17"
        ' shows in bold red, while "18" gets the normal enabled colour and no bold.
        If dblAge < 18 Then
            txtAge.ForeColor = System.Drawing.Color.Red
            txtAge.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(txtAge.Font, True)
        Else
            txtAge.ForeColor = System.Drawing.Color.FromName(gcMisc.mmEnabledText)
            txtAge.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(txtAge.Font, False)
        End If

    End Sub

    ''' <summary>
    ''' Matches exactly ten digits in 3-3-4 groups. Parentheses around the first group are allowed,
    ''' and one "-", "." or space may separate the groups, as in "(555) 123-4567" or "555.123.4567".
    ''' A leading country code fails.
    ''' </summary>
    Private Function ValidatePhoneNo(ByVal phoneNo As String) As Boolean
        Dim exp As New Text.RegularExpressions.Regex("^\(?([0-9]{3})\)?[-. ]?([0-9]{3})[-. ]?([0-9]{4})$")
        If exp.IsMatch(phoneNo) Then
            ValidatePhoneNo = True
        Else
            ValidatePhoneNo = False
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive. The local part is either a quoted string or characters without consecutive
    ''' dots that end in a letter or digit. The domain is either a bracketed IPv4 literal or dotted
    ''' labels whose last label is 2 to 24 characters long.
    ''' </summary>
    Private Function ValidateEmail(ByVal sEmailAddrs As String) As Boolean
        Dim match As System.Text.RegularExpressions.Match
        Dim pattern As String
        pattern = "^(?(" & Chr(34) & ")(" & Chr(34) & ".+?(?<!\\)" & Chr(34) & "@)|(([0-9a-z]((\.(?!\.))|[-!#\$%&'\*\+/=\?\^`\{\}\|~\w])*)(?<=[0-9a-z])@))(?(\[)" & _
                    "(\[(\d{1,3}\.){3}\d{1,3}\])|(([0-9a-z][-\w]*[0-9a-z]*\.)+[a-z0-9][\-a-z0-9]{0,22}[a-z0-9]))$"
        match = System.Text.RegularExpressions.Regex.Match(sEmailAddrs, pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        If match.Success Then
            ValidateEmail = True
        Else
            ValidateEmail = False
        End If

    End Function
    ''' <summary>
    ''' Accepts one or more digits and spaces only; length and dashes are not checked, so
    ''' "123-45-6789" fails.
    ''' </summary>
    Private Function ValidateSSN(ByVal sSN As String) As Boolean
        Dim exp As New Text.RegularExpressions.Regex("^[0-9 ]+$")
        If exp.IsMatch(sSN) Then
            ValidateSSN = True
        Else
            ValidateSSN = False
        End If
    End Function
    ''' <summary>
    ''' The empty matches of \s* replace nothing, so the net effect is to strip every whitespace
    ''' character. Example: "555 123 4567" becomes "5551234567", whose length is 10.
    ''' </summary>
    Private Function RemoveWhitespace(ByVal sInput As String) As String
        Dim myRegEx As New Text.RegularExpressions.Regex("\s*")
        Dim out As String = myRegEx.Replace(sInput, "")
        RemoveWhitespace = out
    End Function

    ''' <summary>
    ''' If no check fails the function ends without an assignment and returns 0. Each failure shows
    ''' a message, marks the matching contact button bold red, clears the field and returns -2 at
    ''' once. Fields whose preference is off are never checked, even when filled.
    ''' </summary>
    Private Function FormatPhone() As Short
        ' In appointment-schedule update mode only the day and home phones are checked, each under
        ' its own preference keys, and focus is not moved.
        If meMode = ModificationMode.ngUpdateApptSched Then
            If gcODBC.GetPracticePref(PreferenceKeyID.eDayPhoneRequired) Then
                ' The length rule and the pattern are both applied. Example: "555-1234" fails on
                ' length (7 digits).
                If Len(RemoveWhitespace(txtContactPhone(1).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(1).Text) Then
                    gcMisc.ShowMessageBox("The Day Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(1).ForeColor = System.Drawing.Color.Red
                    cmdContact(1).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(1).Font, True)
                    txtContactPhone(1).Text = String.Empty
                    FormatPhone = -2
                    Exit Function
                End If
            End If
            If gcODBC.GetPracticePref(PreferenceKeyID.eHomePhoneRequired) Then
                If Len(RemoveWhitespace(txtContactPhone(0).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(0).Text) Then
                    gcMisc.ShowMessageBox("The Home Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(0).ForeColor = System.Drawing.Color.Red
                    cmdContact(0).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(0).Font, True)
                    txtContactPhone(0).Text = String.Empty
                    FormatPhone = -2
                    Exit Function
                End If
            End If
        Else

            ' Outside that mode the order is day, home, alternate, secondary home, email and cell,
            ' and focus goes to the field that failed.
            If gcODBC.GetPracticePref(PreferenceKeyID.eDayPhonePhone1777Req) Then
                If Len(RemoveWhitespace(txtContactPhone(1).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(1).Text) Then
                    gcMisc.ShowMessageBox("The Day Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(1).ForeColor = System.Drawing.Color.Red
                    cmdContact(1).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(1).Font, True)
                    txtContactPhone(1).Text = String.Empty
                    FormatPhone = -2
                    txtContactPhone(1).Focus()
                    Exit Function
                End If
            End If

            If gcODBC.GetPracticePref(PreferenceKeyID.eHomePhonePhone1778Req) Then
                If Len(RemoveWhitespace(txtContactPhone(0).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(0).Text) Then
                    gcMisc.ShowMessageBox("The Home Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(0).ForeColor = System.Drawing.Color.Red
                    cmdContact(0).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(0).Font, True)
                    FormatPhone = -2
                    txtContactPhone(0).Text = String.Empty
                    txtContactPhone(0).Focus()
                    Exit Function
                End If
            End If

            If gcODBC.GetPracticePref(PreferenceKeyID.eAlternatePhonePhone2163Req) Then
                If Len(RemoveWhitespace(txtContactPhone(2).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(2).Text) Then
                    gcMisc.ShowMessageBox("The Alternate Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(2).ForeColor = System.Drawing.Color.Red
                    cmdContact(2).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(2).Font, True)
                    txtContactPhone(2).Text = String.Empty
                    FormatPhone = -2
                    txtContactPhone(2).Focus()
                    Exit Function
                End If
            End If

            If gcODBC.GetPracticePref(PreferenceKeyID.eSecondaryHomePhone2166Required) Then
                If Len(RemoveWhitespace(txtContactPhone(3).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(3).Text) Then
                    gcMisc.ShowMessageBox("The Secondary Home Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(3).ForeColor = System.Drawing.Color.Red
                    cmdContact(3).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(3).Font, True)
                    txtContactPhone(3).Text = String.Empty
                    FormatPhone = -2
                    txtContactPhone(3).Focus()
                    Exit Function
                End If
            End If

            ' Email has no length rule, and an empty address fails the pattern.
            If gcODBC.GetPracticePref(PreferenceKeyID.eEmailRequired2165) Then
                If Not ValidateEmail(txtContactEmail.Text) Then
                    gcMisc.ShowMessageBox("The Email is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(4).ForeColor = System.Drawing.Color.Red
                    cmdContact(4).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(4).Font, True)
                    txtContactEmail.Text = String.Empty
                    FormatPhone = -2
                    txtContactEmail.Focus()
                    Exit Function
                End If
            End If

            ' The cell phone is txtContactPhone(4), but its button is cmdContact(5), because
            ' cmdContact(4) belongs to email.
            If gcODBC.GetPracticePref(PreferenceKeyID.eCellPhoneRequired2164) Then
                If Len(RemoveWhitespace(txtContactPhone(4).Text)) < 10 Or Not ValidatePhoneNo(txtContactPhone(4).Text) Then
                    gcMisc.ShowMessageBox("The Cell Phone number is invalid. " & vbCrLf, MsgBoxStyle.Exclamation)
                    cmdContact(5).ForeColor = System.Drawing.Color.Red
                    cmdContact(5).Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeBold(cmdContact(5).Font, True)
                    txtContactPhone(4).Text = String.Empty
                    FormatPhone = -2
                    txtContactPhone(4).Focus()
                    Exit Function
                End If
            End If
        End If
    End Function

End Class
