' Wraps a scanning form and the image storage for two kinds of capture: a patient picture, or the
' front and back of an insurance card, chosen by ScanningMode. The constructor opens TWAIN only
' long enough to record the device count and names, then disposes it. Callers set the mode and IDs
' and call Scan, which runs the form and collects the image file paths. They then call
' WriteImageToDB to insert or update the binary rows and link them, or DeleteImageFromDB to remove
' them. The image ID fields carry state between these calls: empty means no stored row yet, and
' the two database methods set or clear them.
Imports System
Imports System.Windows.Forms
Imports ImageGear.TWAIN
Imports Microsoft.VisualBasic.Compatibility
Public Class MITAREXScanner
	Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
	Private mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    Private mcSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity
	''' <summary>
	''' Selects the branch Scan, WriteImageToDB and DeleteImageFromDB take. With any other mode,
	''' Scan shows a message, and the two database methods only toggle the cursor and return True.
	''' </summary>
	Private meMode As ScanningModes
    ''' <summary>
    ''' Scan overwrites these paths with the form's results. In insurance card mode an empty path
    ''' makes WriteImageToDB remove the matching image instead of storing one.
    ''' </summary>
    Private msImageFile1 As String = String.Empty
	Private msImageFile2 As String = String.Empty
    Private msPatientName As String = String.Empty
    Private msPersonID As String = String.Empty
    Private msPersonPayerID As String = String.Empty
    Private msInsCardID As String = String.Empty
    ''' <summary>
    ''' In VB an empty string compares equal to Nothing, so the initial String.Empty means not
    ''' stored yet. WriteImageToDB then inserts under a new GUID instead of updating.
    ''' </summary>
    Private msImageID1 As String = String.Empty
    Private msImageID2 As String = String.Empty
    Private msDescription As String = String.Empty
    Private twain As ImGearTWAIN

    Public Property Description() As String

        Get
            Description = msDescription
        End Get
        Set(ByVal Value As String)
            msDescription = Value
        End Set
    End Property


    Public Property ScanningMode() As ScanningModes

		Get
			ScanningMode = meMode
		End Get
		Set(ByVal value As ScanningModes)
			meMode = value
		End Set

	End Property

	Public Property PersonID() As String

		Get
            PersonID = msPersonID
		End Get
		Set(ByVal value As String)
            msPersonID = value
		End Set

	End Property

    Public Property PersonPayerID() As String

        Get
            PersonPayerID = msPersonPayerID
        End Get
        Set(ByVal value As String)
            msPersonPayerID = value
        End Set

    End Property

    Public Property InsuranceCardID() As String

        Get
            InsuranceCardID = msInsCardID
        End Get
        Set(ByVal value As String)
            msInsCardID = value
        End Set

    End Property

    Public Property ImageID1() As String

        Get
            ImageID1 = msImageID1
        End Get
        Set(ByVal value As String)
            msImageID1 = value
        End Set

    End Property

    Public Property ImageID2() As String

        Get
            ImageID2 = msImageID2
        End Get
        Set(ByVal value As String)
            msImageID2 = value
        End Set

    End Property

    Public Property PatientName() As String

		Get
            PatientName = msPatientName
		End Get
		Set(ByVal value As String)
            msPatientName = value
		End Set

	End Property

    Public Property ImageFile1() As String

        Get
            ImageFile1 = msImageFile1
        End Get
        Set(ByVal value As String)
            msImageFile1 = value
        End Set

    End Property

    Public Property ImageFile2() As String

        Get
            ImageFile2 = msImageFile2
        End Get
        Set(ByVal value As String)
            msImageFile2 = value
        End Set

    End Property

    ''' <summary>
    ''' The object is only handed on to the scanning form that Scan creates.
    ''' </summary>
    Public WriteOnly Property NGSecurity() As GalraNo.Epm.Components.Security.MITAREXSecurity
        Set(ByVal Value As GalraNo.Epm.Components.Security.MITAREXSecurity)
            mcSecurity = Value

        End Set
    End Property

    ''' <summary>
    ''' Passed straight to the scanning form by Scan.
    ''' </summary>
    Public Property IsDuplexEnabled() As Boolean

    ''' <summary>
    ''' Both are filled by the constructor; a count of zero makes Scan open the form with
    ''' LoadWithoutConnection set.
    ''' </summary>
    Public Property TwainDeviceCount() As Integer

    Public Property TwainDevices() As String()

    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB)
		Dim sources As ImGearDataSources
		Dim ex As ImageGear.Core.ImGearException
		Dim nSource As Short

		mcMisc = oMisc
		mcODBC = oODBC

        Try
            twain = New ImGearTWAIN
            ' Takes the handle of the first open form, so at least one form must already be open
            ' when the constructor runs.
            twain.WindowHandle = Application.OpenForms(0).Handle
            twain.UseUI = False
            ImageGear.Core.ImGearColorBookSettings.InitializeColorBooks()

            sources = twain.DataSources

            TwainDeviceCount = sources.Count
            ' With a count of zero this is ReDim TwainDevices(-1), an empty array; with 3 devices
            ' it gives indexes 0 to 2.
            ReDim TwainDevices(TwainDeviceCount - 1)

            For nSource = 0 To CType(TwainDeviceCount - 1, Short)
                TwainDevices(nSource) = sources(nSource).ToString
            Next

        Catch ex
            TwainDeviceCount = 0
        Finally
            ' The TWAIN object is released on every path; only the count and names outlive the
            ' constructor.
            If Not (twain Is Nothing) Then
                twain.Dispose()
            End If
            twain = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns the form's Action after it closes, 2 when an exception is caught, and 0 (the Short
    ''' default) when the mode is invalid.
    ''' </summary>
    Public Function Scan() As Short

        Const lsMESSAGEBOX As String = ""


        Try

            IF meMode<>ScanningModes.ngModeInsCard and meMode<>ScanningModes.ngModePatientPicture then
			mcMisc.ShowMessageBox( "NGEPMScanner.Scan - Invalid scan mode." ,vbExclamation, lsMESSAGEBOX)
			Exit Function
		End If
            ' The form receives the shared utility, database and security objects plus the session
            ' inputs. Go runs it, and its results are read back after it returns.
            Dim lSCanner As New frmScanner(mcMisc, mcODBC, mcSecurity)
            With lSCanner
                .TwainDevices = Me.TwainDevices
                .PatientName = msPatientName
                .ImageFile1 = msImageFile1
                .ImageFile2 = msImageFile2
                .Description = msDescription
                .Mode = meMode
                ' For example, a count of 0, from no devices or a TWAIN failure in the
                ' constructor, sets LoadWithoutConnection to True.
                If Me.TwainDeviceCount > 0 Then
                    .LoadWithoutConnection = False
                Else
                    .LoadWithoutConnection = True
                End If

                .IsDuplexEnabled = Me.IsDuplexEnabled

                .Go()

                Scan = .Action
                msImageFile1 = .ImageFile1
                msImageFile2 = .ImageFile2

            End With


        ' This runs after the With block, so in insurance card mode ImageFile1 keeps the
        ' form's ImageFile1, the value copied just above.
        IF meMode = ScanningModes.ngModeInsCard Then
                msImageFile1 = lSCanner.ImageFile1
            End If

        ' In patient picture mode the description edited on the form is also copied back, through
        ' the Description property.
        IF meMode = ScanningModes.ngModePatientPicture then
                msImageFile1 = lSCanner.ImageFile1
                msImageFile2 = lSCanner.ImageFile2
            Description = lSCanner.Description
        End If

        Catch ex As Exception
            mcMisc.ShowMessageBox("NGEPMScanner, Scan, Error: " & ex.Message, MsgBoxStyle.Critical, lsMESSAGEBOX)
            Return 2

        Finally


        End Try

    End Function

	''' <summary>
	''' Returns True only when control reaches the end of the mode branches. Every failed
	''' DBWriteBinary and any runtime error jump to EXIT_ first, so the result stays False; EXIT_
	''' resets the cursor on every path.
	''' </summary>
	Public Function WriteImageToDB( ) As Boolean

	  Dim Trans(  ) As Components.Odbc.MITAREXTransTSType
		Dim liResult As Short

    ' Runtime errors go to ERROR_, which reports them through MMErrorMsg and then continues at
    ' EXIT_.
    On Error GoTo ERROR_

    System.Windows.Forms.cursor.Current=Cursors.WaitCursor

IF meMode=ScanningModes.ngModePatientPicture then
    ' Insert path. For example, a new patient with msImageID1 empty and a file path set gets a
    ' fresh GUID and an inserted binary row, and, when a person ID is known, an update linking the
    ' person to that image.
    IF (msImageID1 = Nothing AND Len(msImageFile1) > 0) Then
        ' The transaction array is used from index 1, so ReDim Trans(1) holds one statement and
        ' leaves index 0 unset.
        ReDim Trans (1)
        Trans(1)=new Components.Odbc.MITAREXTransTSType
        msImageID1 = mcODBC.CreateGUID( )
        ' SilentMode is on only around the binary write. A result of -1 counts as success; any
        ' other value is shown and ends the method.
        mcMisc.SilentMode =True
        liResult=mcODBC.DBWriteBinary("Insert",msImageID1,msImageFile1,False,False)
        mcMisc.SilentMode = False
			   IF liResult <>- 1 Then
				mcMisc.ShowMessageBox( "Error with DBWriteBinary:Insert. Error = " & Str(liResult) ,vbExclamation, "" )
				GoTo EXIT_
			   End If

			   IF msPersonID <> Nothing then
				   ' Single quotes are doubled so each value stays inside its SQL string literal.
				   Trans(1).Sql="Update person set image_id = '" & Replace(msImageID1, "'", "''") & "' where person_id = '" & Replace(msPersonID, "'", "''") & "'"
				   liResult=mcODBC.DBExecManyTS(Trans,False,False)
            End If
    Else
        ' Update path, taken whenever the insert condition fails, that is, when an ID is already
        ' stored or the path is empty.
        mcMisc.SilentMode =True
        liResult=mcODBC.DBWriteBinary("Update",msImageID1,msImageFile1,False,False)
        mcMisc.SilentMode = False
			IF liResult <>- 1 Then
				mcMisc.ShowMessageBox( "Error with DBWriteBinary:Update. Error = " & Str(liResult) ,vbExclamation, "" )
				GoTo EXIT_
			End If
    End If
End If

' Handles the card front through ImageFile1 and ImageID1, then the back through ImageFile2 and
' ImageID2. Each side has three cases: insert under a new GUID, update the existing row, or delete
' when the path is empty.
IF meMode=ScanningModes.ngModeInsCard then
    IF Len(msImageFile1) > 0  Then
        If msImageID1 = Nothing Then
            ReDim Trans (1)
            Trans(1)=new Components.Odbc.MITAREXTransTSType
            msImageID1 = mcODBC.CreateGUID( )
            mcMisc.SilentMode =True
            liResult=mcODBC.DBWriteBinary("Insert",msImageID1,msImageFile1,False,False)
            mcMisc.SilentMode = False
            IF liResult <>- 1 Then
                mcMisc.ShowMessageBox( "Error with DBWriteBinary:Insert. Error = " & Str(liResult) ,vbExclamation, "" )
                GoTo EXIT_
            End If
        Else
            mcMisc.SilentMode =True
            liResult=mcODBC.DBWriteBinary("Update",msImageID1,msImageFile1,False,False)
            mcMisc.SilentMode = False
            IF liResult <>- 1 Then
                mcMisc.ShowMessageBox( "Error with DBWriteBinary:Update. Error = " & Str(liResult) ,vbExclamation, "" )
                GoTo EXIT_
            End If
        End If

    Else 
        ' No front file: one DBExecManyTS call deletes the image row and clears the card's front
        ' reference. The second statement only matches while the card still points at this image
        ' ID.
        Redim Trans (2)
        Trans(1)=new Components.Odbc.MITAREXTransTSType
        Trans(2)=new Components.Odbc.MITAREXTransTSType

        Trans(1).Sql="Delete images where image_id = '" & Replace(msImageID1, "'", "''") & "'"
        Trans(2).Sql="update person_payer_ins_cards set card_front_image_id = null where ins_card_id = '" & Replace(msInsCardID, "'", "''") & "' and card_front_image_id = '" & Replace(msImageID1, "'", "''") & "'"

        liResult=mcODBC.DBExecManyTS(Trans,False,False)
        ' Clearing the ID makes a later write insert a new row instead of updating the deleted
        ' one.
        msImageID1=Nothing
    End If

    IF Len(msImageFile2) > 0 Then

        If msImageID2 = Nothing Then
            'Insert Image 2 Below this line.
            ReDim Trans(1)
            Trans(1)=New Components.Odbc.MITAREXTransTSType
            msImageID2 = mcODBC.CreateGUID( )
            mcMisc.SilentMode =True
            liResult=mcODBC.DBWriteBinary("Insert",msImageID2,msImageFile2,False,False)
            mcMisc.SilentMode = False
            If liResult <>- 1 Then
      	    	mcMisc.ShowMessageBox( "Error with DBWriteBinary:Insert. Error = " & Str(liResult) ,vbExclamation, "" )
       	        GoTo EXIT_
		    End If
            'Insert image 2 above this line
        else
            If Len(msImageFile2) > 0 Then
                mcMisc.SilentMode =True
                liResult=mcODBC.DBWriteBinary("Update",msImageID2,msImageFile2,False,False)
                mcMisc.SilentMode = False
                If liResult <>- 1 Then
                    mcMisc.ShowMessageBox( "Error with DBWriteBinary:Update. Error = " & Str(liResult) ,vbExclamation, "" )
                    GoTo EXIT_
                End If
            End If
        End If

    Else
        ReDim Trans(2)
        Trans(1) = New Components.Odbc.MITAREXTransTSType
        Trans(2) = New Components.Odbc.MITAREXTransTSType

        Trans(1).Sql="Delete images where image_id = '" & Replace(msImageID2, "'", "''") & "'"
        ' Same removal for the back image, matched through card_back_image_id.
        Trans(2).Sql="update person_payer_ins_cards set card_back_image_id = null where ins_card_id = '" & Replace(msInsCardID, "'", "''") & "' and card_back_image_id = '" & Replace(msImageID2, "'", "''") & "'"
        liResult=mcODBC.DBExecManyTS(Trans,False,False)
        msImageID2 = Nothing

    End If

End If

        WriteImageToDB = True

EXIT_:
'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Trans = Nothing
		System.Windows.Forms.cursor.Current=Cursors.Default
        Exit Function

ERROR_:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "WriteImageToDB")
        GoTo EXIT_

	End Function

	''' <summary>
	''' Removes the stored images for the current mode and clears the matching ID fields. It has no
	''' error handler and returns True whatever DBExecManyTS reports.
	''' </summary>
	Public Function DeleteImageFromDB( ) As Boolean
	Dim Trans(  ) As Components.Odbc.MITAREXTransTSType
		Dim liResult As Short

		System.Windows.Forms.cursor.Current=Cursors.WaitCursor


		 IF meMode = ScanningModes.ngModePatientPicture Then

            ' In patient picture mode nothing is deleted unless a person ID is set. Then the image
            ' row and the person's image_id link are removed in one call.
            If msPersonID <> Nothing Then
			    ReDim Trans(2)
				    Trans(1)=new Components.Odbc.MITAREXTransTSType
			    Trans(2)=new Components.Odbc.MITAREXTransTSType
			    Trans(1).Sql="Delete images where image_id = '" & Replace(msImageID1, "'", "''") & "'"

                If msPersonID = Nothing Then
                    Trans(2).Sql=Nothing
                Else
                    Trans(2).Sql="Update person set image_id = null where person_id = '" & Replace(msPersonID, "'", "''") & "'"

                End If
			
		 		liResult=mcODBC.DBExecManyTS(Trans,False,False)
                msImageID1 = Nothing
            End If

		End If

		 IF meMode = ScanningModes.ngModeInsCard  Then

		ReDim Trans(2)
		Trans(1)=new Components.Odbc.MITAREXTransTSType
		Trans(2)=new Components.Odbc.MITAREXTransTSType
		Trans(1).Sql="Delete images where image_id = '" & Replace(msImageID1, "'", "''") & "'"
        ' For example, with both IDs set the statement becomes one DELETE matching either ID; with
        ' only ImageID1 set it matches just the front.
        If len(msImageID2) > 0 Then
			Trans(1).Sql=Trans(1).Sql & " or image_id = '" & Replace(msImageID2, "'", "''") & "'"
		End If

		' The card row itself is deleted here, whereas WriteImageToDB only clears its image
		' references.
		Trans(2).Sql="Delete person_payer_ins_cards where ins_card_id = '" & Replace(msInsCardID, "'", "''") & "'"

		liResult=mcODBC.DBExecManyTS(Trans,False,False)
        msImageID1 = Nothing
        msImageID2 = Nothing

		End If

		DeleteImageFromDB = True
		'UPGRADE_NOTE: Object Trans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		Trans = Nothing
		System.Windows.Forms.cursor.Current=Cursors.Default
	End Function
End Class
