Option Explicit On
Option Compare Binary

Imports GalraNo.Data
Imports GalraNo.Core
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Utilities


Public Class MITAREXZipCode

    Public Enum Controls
        CityTextBox = 1
        StateComboBox = 2
        CountyComboBox = 3
        CountryComboBox = 4
    End Enum

    Private mcMisc As Components.Misc.MITAREXMisc
    Private mcODBC As Components.Odbc.NGEPMCDB
    Private mcEventSettings As Components.EventSettings.MITAREXEventSettings
    Private mcPlaybook As Components.Playbook.MITAREXPlayBook
    Private mctlZip As Components.UI.MITAREXMaskedTextBoxEx
    ''' <summary>
    ''' Slots 1 to 4 follow the Controls enum (city, state, county, country), and slot 5 holds the
    ''' area code control. Slot 0 is left empty.
    ''' </summary>
    Private maoZipTrans As Object() = New Object(5) {}
    Private mctlNextFocus As Control
    Private mctlCancel As Control
    Private msInitialZip As String
    Private msSaveText As String
    Private mbZipFocus As Boolean
    Private mbEnabled As Boolean
    Private mbLinkedZip As Boolean
    Private mbProcessing As Boolean
    Private miTabIndexBlankZip As Short
    Private miTabIndexWithZip As Short
    'dynamic UI changes
    Private miNumCols As Short
    Private mlNumRows As Integer
    'DR651 -- cancel problem
    Private mbIgnore As Boolean
    'we want to do this only once for the customer
    Private Shared _zipCodeDataTable As DataTable
    Private Shared _countyDataTable As DataTable
    Private Shared _countryDataTable As DataTable
    'keep track of multiple area loads
    Private mcolAreaCodes As Collection
    Private mfrmZipCode As frmZipCode
    'define current values from loaded customer's zip
    Private _CurrentZipCode As String
    Private _CurrentCity As String
    Private _CurrentStateAbbrv As String
    Private _CurrentStateDesc As String
    Private _CurrentAreaCode As String
    Private _CurrentDeleteInd As String
    Private _CurrentCountyId As String
    Private _CurrentCountyDesc As String
    Private _CurrentCountryId As String
    Private _CurrentCountryDesc As String
    ''' <summary>
    ''' Measured from the first use of the type, so the first load is triggered by the tables being
    ''' Nothing, not by elapsed time.
    ''' </summary>
    Private Shared _dataSetRefreshTime As DateTime = DateTime.Now
    Private Shared _formCloseStatus As Boolean = False

    ''' <summary>
    ''' Completes an instance built with the parameterless constructor. It must run before
    ''' AddAreaCode, ProcessZip or Go, which use the collection and dialog created here. Calling it
    ''' again drops the area-code boxes already added.
    ''' </summary>
    Public Sub InitCom(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook)
        'let's init the sucka, shall we?
        mcMisc = oMisc
        mcODBC = oODBC
        mcEventSettings = oEventSettings
        mcPlaybook = oPlaybook
        'define the adding variable
        mcolAreaCodes = New Collection
        'set our form
        mfrmZipCode = New frmZipCode(oMisc, oODBC, oEventSettings, oPlaybook)
    End Sub

    'we always want this thing filled
    Public Sub New()
        ' PopulateDataSets catches its own errors, so the instance is still built when the master
        ' tables fail to load.
        Try
            'initially fill this thing
            PopulateDataSets()
        Catch ex As Exception
            MessageBox.Show("An error has occurred in NGEPMZipCode - New(); Error Message: " & ex.Message, "GalraNo Error",
  MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Does the same work as the parameterless constructor followed by InitCom.
    ''' </summary>
    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oEventSettings As Components.EventSettings.MITAREXEventSettings, ByVal oPlaybook As Components.Playbook.MITAREXPlayBook)
        Try
            'initialize variables
            mcMisc = oMisc
            mcODBC = oODBC
            mcEventSettings = oEventSettings
            mcPlaybook = oPlaybook

            'initially fill this thing
            PopulateDataSets()

            'define the adding variable
            mcolAreaCodes = New Collection
            'set our form
            mfrmZipCode = New frmZipCode(oMisc, oODBC, oEventSettings, oPlaybook)
        Catch ex As Exception
            MessageBox.Show("An error occurred in NGEPMZipCode - New(); Error Message: " & ex.Message, "GalraNo Error",
  MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' A box added twice is updated twice; each gets the area code in its Tag, or Nothing when the
    ''' code is blanked.
    ''' </summary>
    Public Sub AddAreaCode(ByRef oTextBox As Components.UI.MITAREXMaskedTextBoxEx)
        '=========================================================================================
        '  INTENT:   This contained collection will allow the values of the linked controls to be
        '              populated with an Area Code when retrieved

        '  INPUT:
        '  OUTPUT:

        '  ASSUMES:
        '  CALLED BY:	NGEPMRegistration
        ' NOTES:
        '==========================================================================================
        Me.mcolAreaCodes.Add(oTextBox)
    End Sub


    ''' <summary>
    ''' Before any Enter the baseline is Nothing, which Visual Basic treats as equal to an empty
    ''' string, so only a non-blank code counts as changed.
    ''' </summary>
    Public ReadOnly Property Changed() As Boolean
        Get
            Return (msSaveText <> GetZipText())
        End Get
    End Property

    Public Property Cancel() As Object
        Get
            Cancel = Me.mctlCancel
        End Get
        Set(ByVal value As Object)
            Me.mctlCancel = CType(value, Control)
        End Set
    End Property

    Public Property Zip() As Object
        Get
            Zip = Me.mctlZip
        End Get
        Set(ByVal value As Object)
            mctlZip = CType(value, Components.UI.MITAREXMaskedTextBoxEx)
        End Set
    End Property

    Public Property City() As Object
        Get
            City = Me.maoZipTrans(1)
        End Get
        Set(ByVal value As Object)
            Me.maoZipTrans(1) = value
        End Set
    End Property


    Public Property State() As Object
        Get
            State = Me.maoZipTrans(2)
        End Get
        Set(ByVal value As Object)
            Me.maoZipTrans(2) = value
        End Set
    End Property

    Public Property County() As Object
        Get
            County = Me.maoZipTrans(3)
        End Get
        Set(ByVal value As Object)
            Me.maoZipTrans(3) = value
        End Set
    End Property

    Public Property Country() As Object
        Get
            Country = Me.maoZipTrans(4)
        End Get
        Set(ByVal value As Object)
            Me.maoZipTrans(4) = value
        End Set
    End Property

    Public Property AreaCode() As Object
        Get
            AreaCode = Me.maoZipTrans(5)
        End Get
        Set(ByVal value As Object)
            Me.maoZipTrans(5) = value
        End Set
    End Property

    Public Property NextFocus() As Object
        Get
            NextFocus = Me.mctlNextFocus
        End Get
        Set(ByVal value As Object)
            Me.mctlNextFocus = CType(value, Control)
        End Set
    End Property

    Public Property InitialZip() As String
        Get
            InitialZip = Me.msInitialZip
        End Get
        Set(ByVal value As String)
            Me.msInitialZip = value
        End Set
    End Property

    Public Property ZipFocus() As Boolean
        Get
            ZipFocus = mbZipFocus
        End Get
        Set(ByVal value As Boolean)
            mbZipFocus = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Enabled = Me.mbEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.mbEnabled = value
        End Set
    End Property

    Public Property TabIndexWithZip() As Short
        Get
            TabIndexWithZip = miTabIndexWithZip
        End Get
        Set(ByVal value As Short)
            miTabIndexWithZip = value
        End Set
    End Property

    Public Property TabIndexBlankZip() As Short
        Get
            TabIndexBlankZip = miTabIndexBlankZip
        End Get
        Set(ByVal value As Short)
            miTabIndexBlankZip = value
        End Set
    End Property

    Public WriteOnly Property AliasValue() As String
        Set(ByVal value As String)
            Me.mfrmZipCode.AliasValue = value
        End Set
    End Property


    ''' <summary>
    ''' This is the value that ProcessZip tests against 3006 and 3012.
    ''' </summary>
    Public ReadOnly Property Status() As Short
        Get
            Status = CShort(mfrmZipCode.Status)
        End Get
    End Property

    Public ReadOnly Property Key() As String
        Get
            Key = Me.mfrmZipCode.Key
        End Get
    End Property


    Public Sub Go()
        '=========================================================================================
        '  INTENT:   Registers the class for playbook and displays the zip code dialog

        '  INPUT:
        '  OUTPUT:

        '  ASSUMES:
        '  CALLED BY:
        ' NOTES:
        '==========================================================================================

        'register the class for playbook
        mcPlaybook.MMRegObject(Me)

        mfrmZipCode.Go()

        'unregister the playbook object
        mcPlaybook.MMUnRegMe()

    End Sub

    ''' <summary>
    ''' Shared by every instance. It is set when the dialog returns 3006 and cleared by the next
    ''' pass that populates the fields.
    ''' </summary>
    Public Shared Property FormCloseStatus As Boolean
        Get
            FormCloseStatus = _formCloseStatus
        End Get
        Set(value As Boolean)
            _formCloseStatus = value
        End Set
    End Property

    ''' <summary>
    ''' Sets mbProcessing for its whole run so that focus events raised by the dialog, by Focus
    ''' calls or by DoEvents do not re-enter it through ZipGotFocus or ZipLostFocus.
    ''' </summary>
    Public Function ProcessZip() As Boolean
        '=========================================================================================
        '  INTENT:   Main zip code class routine; validates information, checks playbook to 
        '              display the zip code dialog and populate the fields with the information.  
        '              Only if the item has changed from it's initial condition

        '  INPUT:
        '  OUTPUT:   True/False -- if True, then the information has been processed

        '  ASSUMES:
        '  CALLED BY:	Zip code textbox Lost Focus
        ' NOTES:
        '==========================================================================================

        Dim vCurrentItem As Object
        Dim vBlankCurrentItem As Object
        Dim bShowForm As Boolean = False
        Dim bRegistered As Boolean = False

        'processing until returns
        mbProcessing = True

        Dim bProcessed As Boolean = False

        Try

            'DR017390
            'clear out information if we are changing a zip code
            If CurrentZipCode <> GetZipText() Then
                ' The stored values belong to the previous code. They are blanked so that a code
                ' with no zip_mstr row cannot inherit the old city, state, county or country.
                CurrentZipCode = GetZipText()
                CurrentAreaCode = String.Empty
                CurrentCity = String.Empty
                CurrentStateAbbrv = String.Empty
                CurrentDeleteInd = String.Empty
                CurrentCountryDesc = String.Empty
                CurrentCountryId = String.Empty
                CurrentCountyId = String.Empty
                CurrentCountyDesc = String.Empty
            End If

            'zip code is not entered - load values and return
            If CurrentZipCode = String.Empty Then

                'set flag
                bProcessed = True

                'define the value
                For Each vBlankCurrentItem In mcolAreaCodes
                    ' A blank code clears the area-code Tags and returns True without touching the
                    ' city, state, county or country controls.
                    vBlankCurrentItem.Tag = Nothing
                Next

                'return value
                Exit Try

                'value hasn't changed, return
            ElseIf Not Changed And mbLinkedZip Then

                'return
                bProcessed = True
                ' The code is unchanged since the box got focus and is already linked, so nothing
                ' is looked up or shown.
                Exit Try

            End If

            'gets current zip values filled
            RefreshCurrentZipCodeValues()

            'if  the country description is... 
            If CurrentCountryDesc = "USA" _
                Or (CurrentCountryDesc = Nothing _
                    And (mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0) = "USA" _
                        And CurrentZipCode = msSaveText _
                        And mbLinkedZip)) Then
                'DR017390A - body and will continue down

            ElseIf CurrentDeleteInd = "N" Then

                'empty --- does not activate playbook -- will fill the blank

            Else
                'register the class
                mcPlaybook.MMRegObject(Me)
                bRegistered = True

                ' Reached only when delete_ind is not N and the country is not USA (nor blank with
                ' a USA default for an unchanged, linked code). This includes a code with no
                ' zip_mstr row, since its delete_ind stays empty.
                With mfrmZipCode
                    .AliasValue = CurrentZipCode
                    .City = CurrentCity
                    .State = CurrentStateAbbrv
                    .County = CurrentCountyDesc
                    .Country = CurrentCountryDesc
                    ' The area code is passed only when known, so otherwise the dialog keeps its
                    ' own value.
                    If Not String.IsNullOrEmpty(CurrentAreaCode) Then .AreaCode = CurrentAreaCode
                    .Go()
                End With

                'TFS 7213 disable click the Cancel button change the value of the invalid Zip Code
                If CDbl(mfrmZipCode.Status) = 3006 Then
                    FormCloseStatus = True
                End If


                'if abort or cancel - disable other event and focus set
                If mfrmZipCode.Status = CStr(3006) Or mfrmZipCode.Status = CStr(3012) Then

                    'reset the flag so we do not loop
                    mbLinkedZip = False

                    'next set the focus
                    If mctlZip.Visible And mctlZip.Enabled Then
                        mctlZip.Focus()
                        ' DoEvents lets the focus change run now, while mbProcessing is still
                        ' True, so the zip box's focus handlers return without processing.
                        Application.DoEvents()
                    End If

                    'clear the zip code text
                    msSaveText = String.Empty
                    ' Returns False. mbLinkedZip was cleared so that the next pass with the same
                    ' text is not skipped by the unchanged-and-linked test, and msSaveText was
                    ' cleared so that Changed is True for any non-blank code.
                    Exit Try

                End If

                'need to retrieve new dataset, again
                'DR015883 -- problem with refresh data
                RefreshZipCodeDataSet()

                'current zip code -- need to refresh the values
                RefreshCurrentZipCodeValues()

                'flag us as returned
                bShowForm = True

                'kill this registered object
                bRegistered = False
                mcPlaybook.MMUnRegMe()

            End If

            'save our state
            mbLinkedZip = True

            'if we only are setting the values or we finished proccing
            'an existing linked zip -- we will set the values, populate the control
            'and show the next control
            If Changed Or bShowForm Then

                'populate the control area code with no area code
                If Not String.IsNullOrEmpty(CurrentAreaCode) Then

                    'populate the areacode as well from the original zipcode return
                    For Each vCurrentItem In mcolAreaCodes
                        ' Each registered area-code box receives the looked-up area code in Tag,
                        ' not in Text.
                        vCurrentItem.Tag = CurrentAreaCode
                    Next

                ElseIf mlNumRows = 0 Then

                    'populate the areacode as well from the original zipcode return
                    For Each vCurrentItem In mcolAreaCodes
                        ' When no area code is found, the Tags are blanked only while mlNumRows is
                        ' 0.
                        vCurrentItem.Tag = String.Empty
                    Next

                End If

                'load the values
                PopulateZipCodeControls(Me.maoZipTrans)

                'DR651 - set our saved state
                FormCloseStatus = False

                'next set the focus
                If mctlNextFocus.Visible And mctlNextFocus.Enabled Then
                    ' mctlNextFocus must be set; MMInit reports it when it is missing.
                    mctlNextFocus.Focus()
                End If

                'DR019755 - changes the tab index for moving to appropriate controls
                SetTabIndex()

            End If

            ' Only the 3006 or 3012 exit, or an exception before this point, leaves the result
            ' False.
            bProcessed = True

        Catch ex As Exception
            MessageBox.Show("An error has occurred in NGEPMZipCode - ProcessZip; Error Messsage: " & ex.Message,
      "GalraNo Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


        ' Runs on every exit from the Try, including Exit Try and a caught exception, so the focus
        ' handlers always work again afterwards.
        mbProcessing = False

        'unregister the playbook object if it is still registered
        If bRegistered Then
            mcPlaybook.MMUnRegMe()
        End If

        ProcessZip = bProcessed

    End Function

    ''' <summary>
    ''' Both the zip box and the country control must be set; each missing one is reported before
    ''' the method returns.
    ''' </summary>
    Public Sub SetDefault()
        '=========================================================================================
        '  INTENT:   Sets the Zip code default values.  Used when populating the values
        '  INPUT:    NONE
        '  OUTPUT:   NONE
        '  ASSUMES:
        '  CALLED BY:	NGEPMRegistration
        ' NOTES: 01/03 DR013588
        '==========================================================================================

        Dim bReturn As Boolean = False

        'check the zip first
        If (Me.mctlZip Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing text box control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If


        'check the country
        If (Me.maoZipTrans(4) Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing country control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If

        If bReturn Then
            Exit Sub
        End If

        'set the values
        mbEnabled = True
        ' Marking the loaded code as linked makes ProcessZip skip it for as long as its text is
        ' unchanged.
        mbLinkedZip = True
        msInitialZip = GetZipText()


    End Sub

    ''' <summary>
    ''' Requires the city, state, county and country slots and the next-focus control. Each missing
    ''' one is reported, and then neither formatting nor tab order is applied.
    ''' </summary>
    Public Sub MMInit()
        '=========================================================================================
        '  INTENT:   Sets the Zip code default values.  Used when populating the values
        '  INPUT:    NONE
        '  OUTPUT:   NONE
        '  ASSUMES:
        '  CALLED BY:	NGEPMRegistration
        ' NOTES: 01/03 DR013588
        '==========================================================================================
        Dim bReturn As Boolean = False

        'check each of the controls passed to us for validity

        If (Me.maoZipTrans(1) Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing city control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If

        If (Me.maoZipTrans(2) Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing state control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If

        If (Me.maoZipTrans(3) Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing county control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If

        If (Me.maoZipTrans(4) Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing zip control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If


        If (Me.mctlNextFocus Is Nothing) Then
            mcMisc.ShowMessageBox("Internal error passing next focus control to zip code class.", MsgBoxStyle.Exclamation, "")
            bReturn = True
        End If

        If bReturn Then
            Exit Sub
        End If

        'format zip, buckle his shoe
        FormatZip()

        'DR019755 - sets the Tab Index property depending on whether the zipcode is blank
        SetTabIndex()

    End Sub

    ''' <summary>
    ''' msSaveText is the baseline for Changed. mbZipFocus keeps repeated Enter events from
    ''' overwriting it until ZipLostFocus clears the flag.
    ''' </summary>
    Public Sub ZipGotFocus()
        ' 01/03 DR013588
        ' getting the focus should save the current text box status to msSaveText
        ' called within Enter() for textbox

        If Not mbEnabled Or mbProcessing Then Exit Sub

        If Not mbZipFocus Then

            mbZipFocus = True

            msSaveText = GetZipText()

        End If
    End Sub


    Public Sub ZipLostFocus()
        '=========================================================================================
        '  INTENT:   Lost focus routine; get the new text and determine if it has changed.

        '  INPUT:
        '  OUTPUT:

        '  ASSUMES:
        '  CALLED BY:	NGEPMRegistration -- Zip code textbox Lost Focus
        ' NOTES:
        '==========================================================================================

        '1.74 NEW
        If mbIgnore Then
            ' QueryUnload sets this flag, so exactly one lost-focus event is swallowed and normal
            ' handling then resumes.
            mbIgnore = False
            Exit Sub
        End If
        '2.35 NEW END


        If Not mbEnabled Or mbProcessing Then Exit Sub

        'process zip -- this functions all of the 
        ProcessZip()

        'last thing - set our variables
        FormatZip()
        ' FormatZip runs after ProcessZip so the mask follows the country just looked up. The flag
        ' is cleared last so the next Enter captures a fresh baseline.
        mbZipFocus = False


    End Sub

    ''' <summary>
    ''' Trimmed, so leading or trailing spaces never count as a change.
    ''' </summary>
    Private Function GetZipText() As String
        '=========================================================================================
        '  INTENT:   Get the text from the zip code text box

        '  INPUT:    none
        '  OUTPUT:   trimmed txZip text

        '  ASSUMES:  none
        '  CALLED BY:
        ' NOTES:	This was changed 01/03 DR013588
        '							The double linked space issue was causing problems..the while statement was
        '              mistaken and the loop would not terminate
        '==========================================================================================
        GetZipText = mctlZip.RawData.Trim
    End Function


    ''' <summary>
    ''' The looked-up code and country are used only when both are present. Otherwise the country
    ''' comes from the country control, then from the customer default.
    ''' </summary>
    Private Sub FormatZip()
        '=========================================================================================
        '  INTENT:   Call the global format zip routine to format the text

        '  INPUT:    none
        '  OUTPUT:   none

        '  ASSUMES:
        '  CALLED BY:	many
        ' NOTES:
        '==========================================================================================

        'IF there are no zip code properties and no country description
        'the user is not updating an existing record, but rather adding one
        'so we need to get the country information from the form
        'DR 14187 zip code handling by city 08.21.2003 exception handling
        If ((String.IsNullOrEmpty(CurrentZipCode)) Or (String.IsNullOrEmpty(CurrentCountryDesc))) Then

            'get the text value of the form because we do not have valid information
            'set this to blanks if the zips are not linked or we want the default country 
            Dim sCountry As String

            'DR18994a
            Dim sZipText As String = GetZipText()
            If maoZipTrans(4).SelectedIndex > -1 Then
            End If

            If maoZipTrans(4).SelectedIndex > -1 Then
                ' Only a selected item counts; typed text without a selection falls back to the
                ' default country.
                sCountry = maoZipTrans(4).Text.Trim
            Else
                sCountry = String.Empty
            End If

            If (sCountry.Length = 0) Then
                ' A selected item with empty text also falls back to the default country.
                sCountry = mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0)
            End If


            'format the zip based on the counry
            ZipCodeHelper.FormatZipCodeTextBox(sZipText, sCountry, mctlZip)

            'there is valid zipcode property and country description information
            'that we should use
        Else

            'load the information off of the zip code data set
            ZipCodeHelper.FormatZipCodeTextBox(CurrentZipCode, CurrentCountryDesc, mctlZip)

        End If
    End Sub

    Public Sub SetFocus()

        If mctlZip.Visible And mctlZip.Enabled Then
            mctlZip.Focus()
        End If

    End Sub

    Public Sub CountryLostFocus()
        ' DR13587
        ' Sometimes the zip code text box does not reformat correctly after
        ' an combobox addition or lostfocus operation
        FormatZip()

    End Sub

    Public Sub CustomCountryLostFocus()

        CustomFormatZip()

    End Sub

    ''' <summary>
    ''' Picks a mask from the selected country: USA takes 5+4 digits, Canada 3+3 letters or digits,
    ''' and other countries six characters. A mask that already matches is left alone, so the
    ''' entered text is not refitted.
    ''' </summary>
    Public Sub CustomFormatZip()
        '=========================================================================================
        '  INTENT:   Call the country change dependent format zip routine to format the text

        '  INPUT:    none
        '  OUTPUT:   none

        '  ASSUMES:
        '  CALLED BY:	many
        ' NOTES:
        '==========================================================================================
        Dim sCountry As String
        Dim sZipText As String
        Dim oCtl As MITAREXMaskedTextBoxEx

        'get the text value of the form because we do not have valid information
        sZipText = GetZipText()

        'DRa8946
        If maoZipTrans(4).ListIndex > -1 Then
            sCountry = Trim(maoZipTrans(4).Text)
        Else
            ' Both Nothing and an empty selection text satisfy the sCountry = Nothing tests below,
            ' which then use the default country.
            sCountry = Nothing
        End If

        'format the zip based on the country.  Copied from the formatzip function
        oCtl = mctlZip
        ' Or and And do not short-circuit, so the default country is read from the code file at
        ' every test, even when a country is selected.
        If sCountry = "USA" _
            Or (sCountry = Nothing _
                And (mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0) = "USA")) Then

            'USATHIS
            If (UCase(TypeName(mctlZip)) = "MASKEDBOX") Then
                'before we apply a different mask we need to reset the mask to null
                'this will prevent it from attempting to use the current mask information
                'to parse the (then) incorrectly formatted string
                oCtl.Mask = Nothing

                CType(oCtl, MaskedTextBox).Text = sZipText
                oCtl.Mask = "#####-####"

                'then reset the maxlength and promptchar properties
                oCtl.MaxLength = 9
                CType(oCtl, MaskedTextBox).PromptChar = " "c

            Else
                'DR 16942a - do not requaltify a mask unless necessary
                If oCtl.Mask = "?????-????" And
                    oCtl.CharacterTable = "0123456789" Then
                Else
                    ' Nine digits fill the 5+4 mask; for example 123456789 shows as 12345-6789.
                    oCtl.Mask = "?????-????"
                    oCtl.MaxCharacters = 9
                    oCtl.CharacterTable = "0123456789"
                    oCtl.UseUnderline = False
                    ' RawData is set after the mask change so that the entered text is refitted to
                    ' the new mask.
                    oCtl.RawData = sZipText
                End If

            End If

        ElseIf sCountry = "Canada" _
            Or (sCountry = Nothing _
                And (mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0) = "Canada")) Then

            If UCase(TypeName(mctlZip)) = "MASKEDBOX" Then
                ' DR 16942a - if correct mask then don't re set it
                If oCtl.Mask = ">AAA-AAA" Then
                    'Do Nothing
                Else
                    'before we apply a different mask we need to reset the mask to null
                    'this will prevent it from attempting to use the current mask information
                    'to parse the (then) incorrectly formatted string
                    oCtl.Mask = Nothing

                    CType(oCtl, MaskedTextBox).Text = UCase(Left(sZipText, 7))
                    oCtl.Mask = ">AAA-AAA"

                    'then reset the maxlength and promptchar properties
                    oCtl.MaxLength = 6
                    CType(oCtl, MaskedTextBox).PromptChar = " "c

                End If

            Else
                '2.21 NEW
                If oCtl.Mask = "???-???" Then

                    'DO NOTHING

                Else
                    ' Six characters fill the 3+3 mask. Digits, letters of either case and space
                    ' are allowed, and the text is upper-cased, so a1b2c3 becomes A1B2C3.
                    oCtl.Mask = "???-???"
                    oCtl.MaxCharacters = 6
                    oCtl.CharacterTable = "0123456789" & "abcdefghijklmnopqrstuvwxyz " & UCase("abcdefghijklmnopqrstuvwxyz")
                    oCtl.UseUnderline = False
                    oCtl.RawData = UCase(Left(sZipText, 7))
                End If

            End If

        ElseIf Not (sCountry = "USA" _
                        Or (sCountry = Nothing _
                            And (mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0) = "USA"))) _
                  And Not (sCountry = "Canada" _
                            Or (sCountry = Nothing _
                                And (mcODBC.DBGetCodeFileDesc("ml_country", mcMisc.CountryKey, 0) = "Canada"))) Then

            'DR16942 - need to uppercase because the user could be trying to enter a value
            'in lowercase.
            If UCase(TypeName(mctlZip)) = "MASKEDBOX" Then
                If oCtl.Mask = ">AAAAAA" Then
                    'Do Nothing
                Else
                    'before we apply a different mask we need to reset the mask to null
                    'this will prevent it from attempting to use the current mask information
                    'to parse the (then) incorrectly formatted string
                    oCtl.Mask = Nothing

                    CType(oCtl, MaskedTextBox).Text = UCase(Left(sZipText, 6))
                    oCtl.Mask = ">AAAAAA"


                    'then reset the maxlength and promptchar properties
                    oCtl.MaxLength = 6
                    CType(oCtl, MaskedTextBox).PromptChar = " "c

                End If
            Else
                '2.21 NEW
                If oCtl.Mask = "???-???" Then

                    'DO NOTHING

                Else

                    ' Other countries use the same 3+3 mask, six-character limit and character set
                    ' as Canada.
                    oCtl.Mask = "???-???"
                    oCtl.MaxCharacters = 6
                    oCtl.CharacterTable = "0123456789" & "abcdefghijklmnopqrstuvwxyz " & UCase("abcdefghijklmnopqrstuvwxyz")
                    oCtl.UseUnderline = False
                    oCtl.RawData = UCase(Left(sZipText, 7))
                End If
            End If

        Else
            'DR18994 fix
            If UCase(TypeName(mctlZip)) = "MASKEDBOX" Then

                If oCtl.Mask = ">AAAAAAAAA" Then
                    'Do Nothing
                Else

                    'before we apply a different mask we need to reset the mask to null
                    'this will prevent it from attempting to use the current mask information
                    'to parse the (then) incorrectly formatted string
                    oCtl.Mask = Nothing

                    CType(oCtl, MaskedTextBox).Text = sZipText
                    oCtl.Mask = ">AAAAAAAAA"

                    'then reset the maxlength and promptchar properties
                    oCtl.MaxLength = 9
                    CType(oCtl, MaskedTextBox).PromptChar = " "c

                End If

            Else
                'DR 17503 - general issue with text box control members
                '   and masks
                If oCtl.Mask = "?????????" Then

                    'DO Nothing
                Else
                    oCtl.Mask = "?????????"
                    oCtl.MaxCharacters = 9
                    oCtl.CharacterTable = "0123456789" & "abcdefghijklmnopqrstuvwxyz " & UCase("abcdefghijklmnopqrstuvwxyz")
                    oCtl.UseUnderline = False
                    oCtl.RawData = sZipText
                End If
            End If

        End If

    End Sub

    Public Sub CancelLostFocus()
        ' described in DR013588
        ' this method is no longer used and is marked as no implementation
    End Sub

    Public Sub QueryUnload()
        '1.74 NEW
        ' fixes the problem with the cancel button raising the lostfocus event
        mbIgnore = True
    End Sub

    Public Sub SetTabIndex()
        '=========================================================================================
        '  INTENT:   To set the tabindex property on the zip code control depending on the value of the zip code.
        '               Gets called on DR019755
        '  INPUT:    none
        '  OUTPUT:   none

        '  ASSUMES:   Tab Index parameters are passed from the parent form to the class
        '  CALLED BY: [Registration]frmBaseRegistration.ctlAddress_LostFocus
        '             [Registration]frmBaseRegistration.ctlMailAddress_LostFocus
        '             MMInit
        '             ProcessZip
        ' NOTES:
        '==========================================================================================
        'DR019755 - changes the tab index for moving to appropriate controls
        'DR022940 Added check to see if zipcode was changed
        If (GetZipText() <> Nothing) And mbLinkedZip = True Then
            ' A tab index of zero leaves TabIndex unchanged. The with-zip index applies only to a
            ' non-blank, linked code; a blank or unlinked code gets the blank-zip index.
            If miTabIndexWithZip > 0 Then
                mctlZip.TabIndex = miTabIndexWithZip
            End If
        Else
            If miTabIndexBlankZip > 0 Then ' Test to see if miTabIndex is equal to 0
                mctlZip.TabIndex = miTabIndexBlankZip
            End If
        End If
    End Sub

    ''' <summary>
    ''' The three tables are shared by every instance and reloaded at most once per 60 minutes. Any
    ''' table that is Nothing forces a reload at once.
    ''' </summary>
    Private Sub PopulateDataSets()

        ' Whole minutes since the last load, rounded down: 59.9 minutes gives 59 and keeps the
        ' cache, while 60.0 gives 60 and reloads.
        Dim dateDiff As Integer = CInt(Math.Floor(DateTime.Now.Subtract(_dataSetRefreshTime).TotalMinutes))
        Const maxMinutes As Integer = 60

        'we want to populate the zip code max data when
        ' the dataTable is null OR it has been an amount
        ' of time greater than 60 minutes since the data
        ' was last retrieved
        If ZipCodeDataTable Is Nothing _
            Or CountyDataTable Is Nothing _
            Or CountryDataTable Is Nothing _
            Or dateDiff >= maxMinutes Then
            Try
                ' Stamped before the queries run, so a failed refresh still restarts the 60-minute
                ' window. A table left Nothing still forces a retry on the next call.
                _dataSetRefreshTime = DateTime.Now
                Dim connectionString As String
                ' Retrieve connection string from Classic Visual Basic "safe" EPM data.
                ' This syncs all the existng data (countyDesc, etc etc)
                ' and bypasses the new sql in the db (selecting only what we need)
                ' These tables -should- never be encrypted or use key table
                ' Can change to DbClient in the event that's wrong.
                Dim dbClient As New DatabaseClient(InstanceMgr.ProcessInstance)
                connectionString = dbClient.ConnectionString
                ' Only the connection string is taken from the DatabaseClient; the queries run on
                ' a separate SqlConnection that Using disposes.
                dbClient.Dispose()

                Using connection As New SqlConnection(connectionString)
                    connection.Open()

                    Dim zipDataAdapter As New SqlDataAdapter(
                        "SELECT zip, city, state, country_id, county_id, area_code, delete_ind FROM zip_mstr",
                        connection)

                    Dim zipDataSet As New DataSet("ZipCodeMaster")
                    ' Invariant culture keeps string comparisons in the Select filters independent
                    ' of the user's locale.
                    zipDataSet.Locale = System.Globalization.CultureInfo.InvariantCulture
                    zipDataAdapter.Fill(zipDataSet, "zip_mstr")

                    ' Each shared table is replaced only after its own Fill succeeds, so a failure
                    ' midway leaves the earlier tables in use.
                    ZipCodeDataTable = zipDataSet.Tables("zip_mstr")

                    '' Programmer - only load the county or table with non blank information
                    Dim countyDataAdapter = New SqlDataAdapter(
                        "SELECT mstr_list_item_desc as county_desc, mstr_list_item_id as county_id FROM mstr_lists WHERE mstr_list_type = 'county' AND mstr_list_item_desc <> ''",
                        connection)

                    ' Create and fill DataSet (county).
                    Dim countyDataSet = New DataSet("County")
                    ' Rows with an empty description are excluded by the query, so their ids never
                    ' resolve to a description.
                    countyDataSet.Locale = System.Globalization.CultureInfo.InvariantCulture
                    countyDataAdapter.Fill(countyDataSet, "mstr_lists")

                    ' Fill County Data Table
                    CountyDataTable = countyDataSet.Tables("mstr_lists")


                    '' Programmer - only load the country table with non blank information
                    Dim countryDataAdapter = New SqlDataAdapter(
                        "SELECT mstr_list_item_desc as country_desc, mstr_list_item_id as country_id FROM mstr_lists WHERE mstr_list_type = 'country' AND mstr_list_item_desc <> ''",
                        connection)

                    ' Create and fill DataSet (Country).
                    Dim countryDataSet = New DataSet("Country")
                    countryDataSet.Locale = System.Globalization.CultureInfo.InvariantCulture
                    countryDataAdapter.Fill(countryDataSet, "mstr_lists")

                    ' Fill Country Data Table
                    CountryDataTable = countryDataSet.Tables("mstr_lists")

                    connection.Close()
                End Using

            Catch ex As Exception
                MessageBox.Show("An error has occurred in NGEPMZipCode - PopulateDataSets(); Error Message: " & ex.Message,
          "GalraNo Error", MessageBoxButtons.OK)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reloads only zip_mstr and ignores the 60-minute window. The county and country tables and
    ''' the refresh time are left as they were.
    ''' </summary>
    Private Sub RefreshZipCodeDataSet()

        Try
            Dim connectionString As String
            ' Retrieve connection string from Classic Visual Basic "safe" EPM data.
            ' This syncs all the existng data (countyDesc, etc etc)
            ' and bypasses the new sql in the db (selecting only what we need)
            ' These tables -should- never be encrypted or use key table
            ' Can change to DbClient in the event that's wrong.
            Dim dbClient As New DatabaseClient(InstanceMgr.ProcessInstance)
            connectionString = dbClient.ConnectionString
            dbClient.Dispose()

            Using connection As New SqlConnection(connectionString)

                connection.Open()

                Dim zipDataAdapter As New SqlDataAdapter(
                    "SELECT zip, city, state, country_id, county_id, area_code, delete_ind FROM zip_mstr",
                    connection)

                Dim zipDataSet As New DataSet("ZipCodeMaster")
                zipDataSet.Locale = System.Globalization.CultureInfo.InvariantCulture
                ' FillSchema loads the source column definitions and any key before the rows,
                ' unlike the load in PopulateDataSets.
                zipDataAdapter.FillSchema(zipDataSet, SchemaType.Source, "zip_mstr")
                zipDataAdapter.Fill(zipDataSet, "zip_mstr")

                ' On any failure the previous shared table stays in use, because this assignment
                ' is reached only after Fill succeeds.
                ZipCodeDataTable = zipDataSet.Tables("zip_mstr")
                connection.Close()

            End Using

        Catch ex As Exception
            Dim errorMessage As String
            errorMessage = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Only the city slot is written. A text box in any other slot, including the area code slot,
    ''' is left unchanged.
    ''' </summary>
    Private Sub PopulateTextBox(ByVal control As Object, ByVal index As Integer)

        Dim descValue As String
        Select Case index
            Case Controls.CityTextBox
                descValue = CurrentCity
                GoTo FinishPopulateTextBox
            Case Else

                Exit Sub

        End Select

FinishPopulateTextBox:
        control.Text = CurrentCity
    End Sub

    '   12/18/2003 DR015419 
    '   New Zipcode Externalization/Reference to Code File Foundation
    '   Brought in a modification to force an explicit save of data
    '   for combo box changes was set to 2.17.4
    Private Sub PopulateNGComboBox(ByVal control As MITAREXComboEx, ByVal index As Integer)

        '20030131 - EPM - Combobox Lookup Item changes.
        'We need to use the Description...but then store the Value

        'Need to set the Zip Code Web Page to show values NOT in a display List Box
        'which means they are showing the values came from a Call to the DISPLAY LIST
        'BOX...as What is shown for the Combo Box is NOT the same as what we want to
        'Store within the Database

        Dim sValueToSelect As String
        Dim sDescToSelect As String = String.Empty

        'If the values are not from the Code File, we may need to set certain information
        sValueToSelect = String.Empty

        Select Case index

            Case Controls.StateComboBox

                ' An empty state abbreviation leaves the state selection as it is, unlike county
                ' and country, which are cleared.
                If String.IsNullOrEmpty(CurrentStateAbbrv) Then
                    Exit Sub
                Else
                    sValueToSelect = CurrentStateAbbrv
                End If

            Case Controls.CountyComboBox

                If Not (String.IsNullOrEmpty(CurrentCountyDesc) Or
                        String.IsNullOrEmpty(CurrentCountyId)) Then
                    ' Both the description and the id must be present to select an item; otherwise
                    ' the selection is cleared.
                    sDescToSelect = CurrentCountyDesc
                    sValueToSelect = CurrentCountyId.ToUpper
                Else
                    'seems that the selected value must be empty
                    control.ListIndex = -1
                    Exit Sub
                End If

            Case Controls.CountryComboBox

                If Not (String.IsNullOrEmpty(CurrentCountryDesc) Or
                        String.IsNullOrEmpty(CurrentCountryId)) Then
                    sDescToSelect = CurrentCountryDesc
                    sValueToSelect = CurrentCountryId.ToUpper
                Else
                    'seems that the selected value must be empty
                    control.ListIndex = -1
                    Exit Sub
                End If

            Case Else
                Exit Sub
        End Select

        If sValueToSelect = CurrentStateAbbrv Then
            'we may have to use the Substring Method to extract the part of the Tag
            'to compare
            For Index1 As Integer = 1 To control.ListCount - 1
                ' State tags are matched on their first two characters, starting at item 1, so
                ' item 0 is never selected here.
                If control.ListItems(Index1).TagVariant.SubString(0, 2) = sValueToSelect Then
                    control.ListIndex = Index1
                    Exit For
                End If

            Next
        Else
            'test code is not an abbreviation we don't need to use the SubString Method
            For Index1 As Integer = 0 To control.ListCount - 1
                ' County and country compare the whole tag with the upper-cased id; when nothing
                ' matches, the current selection stays.
                If control.ListItems(Index1).TagVariant = sValueToSelect Then
                    control.ListIndex = Index1
                    ' In Style 0 the description is also written to Text, since the box shows the
                    ' description but stores the id.
                    If control.Style = 0 Then
                        control.Text = sDescToSelect
                    End If
                    Exit For
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' The zip code is placed inside a DataTable filter expression, so each single quote is
    ''' doubled; a code A'1 becomes the filter zip = 'A''1'.
    ''' </summary>
    Private Sub RefreshCurrentZipCodeValues()

        'get the new data Rows
        Dim newDataRows As DataRow()
        'to write the values out
        Dim i, j, k As Integer
        Dim dataRowsForCounty As DataRow()
        Dim dataRowsForCountry As DataRow()

        'new zip code values is equal to the data rows
        newDataRows = _zipCodeDataTable.Select("zip = '" & Replace(CurrentZipCode, "'", "''") & "'")

        'set the value
        For i = 0 To newDataRows.GetUpperBound(0)

            ' Every matching row overwrites the fields, so the last match wins. With no match the
            ' fields keep their prior values, which ProcessZip blanks only when the code text
            ' changed.
            CurrentCity = newDataRows(i)("city").ToString
            CurrentStateAbbrv = newDataRows(i)("state").ToString
            ' Ids are upper-cased here because PopulateNGComboBox compares upper-cased ids with
            ' the list tags.
            CurrentCountyId = newDataRows(i)("county_id").ToString.ToUpper
            CurrentCountryId = newDataRows(i)("country_id").ToString.ToUpper
            CurrentAreaCode = newDataRows(i)("area_code").ToString
            CurrentDeleteInd = newDataRows(i)("delete_ind").ToString.ToUpper

        Next


        'set the country and county
        dataRowsForCounty = _countyDataTable.Select("county_id = '" & Replace(CurrentCountyId, "'", "''") & "'")

        ' County rows with a blank description were never loaded, so such an id finds no row and
        ' the description keeps its prior value.
        For j = 0 To dataRowsForCounty.GetUpperBound(0)
            CurrentCountyDesc = dataRowsForCounty(j)("county_desc").ToString
        Next

        'set the country and county
        dataRowsForCountry = _countryDataTable.Select("country_id = '" & Replace(CurrentCountryId, "'", "''") & "'")

        ' The last matching country row wins; with no match CurrentCountryDesc is left as it was.
        For k = 0 To dataRowsForCountry.GetUpperBound(0)
            CurrentCountryDesc = dataRowsForCountry(k)("country_desc").ToString
        Next

    End Sub

    ''' <summary>
    ''' Walks the array from slot 1 onward. Slot 0 is unused, and the first Nothing slot ends the
    ''' walk, so later slots are skipped.
    ''' </summary>
    Private Sub PopulateZipCodeControls(ByVal controlArray As Object)

        '=========================================================================================
        '  INTENT:   Global function to take control information from the form and insert it
        '             into the zip code class information.  Then take the zip code class
        '             information and insert it to the given form

        '  INPUT:    controlArray -- array of controls
        '  OUTPUT:   none

        '  ASSUMES:
        '  CALLED BY:	ZipCodeCancelLostFocus procedure -- frmRegistration
        '                NGEPMZipCode.ProcessZip
        ' NOTES:	Uses the control positions of the Controls enumeration
        '==========================================================================================
        Dim i As Object

        For i = 1 To controlArray.Length - 1

            'lets get the valid controls
            If controlArray(i) Is Nothing Then
                Exit For
            End If

            ' Dispatch is on the exact runtime type name, so a subclass of a listed type falls
            ' into Case Else.
            Select Case controlArray(i).GetType().ToString()

                Case "System.Windows.Forms.TextBox", "GalraNo.Epm.Components.UI.TextBox", "GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx"

                    PopulateTextBox(controlArray(i), i)

                Case "GalraNo.Epm.Components.UI.MITAREXComboEx"

                    PopulateNGComboBox(controlArray(i), i)

                Case Else
                    ' Inside ProcessZip this exception is caught and shown in a message box, and
                    ' the remaining slots are not populated.
                    Throw New ArgumentException(
                        "PopulateZipCodeControls has been passed an unimplemented control in NGEPMZipCode.vb.")

            End Select

        Next

    End Sub

    Private Property ZipCodeDataTable As DataTable
        Get
            ZipCodeDataTable = _zipCodeDataTable
        End Get
        Set(value As DataTable)
            _zipCodeDataTable = value
        End Set
    End Property
    Private Property CountyDataTable As DataTable
        Get
            CountyDataTable = _countyDataTable
        End Get
        Set(value As DataTable)
            _countyDataTable = value
        End Set
    End Property
    Private Property CountryDataTable As DataTable
        Get
            CountryDataTable = _countryDataTable
        End Get
        Set(value As DataTable)
            _countryDataTable = value
        End Set
    End Property

    Private Property CurrentZipCode As String
        Get
            CurrentZipCode = _CurrentZipCode
        End Get
        Set(value As String)
            _CurrentZipCode = value
        End Set
    End Property
    Private Property CurrentCity As String
        Get
            CurrentCity = _CurrentCity
        End Get
        Set(value As String)
            _CurrentCity = value
        End Set
    End Property
    Private Property CurrentStateAbbrv As String
        Get
            CurrentStateAbbrv = _CurrentStateAbbrv
        End Get
        Set(value As String)
            _CurrentStateAbbrv = value
        End Set
    End Property
    Private Property CurrentStateDesc As String
        Get
            CurrentStateDesc = _CurrentStateDesc
        End Get
        Set(value As String)
            _CurrentStateDesc = value
        End Set
    End Property
    Private Property CurrentAreaCode As String
        Get
            CurrentAreaCode = _CurrentAreaCode
        End Get
        Set(value As String)
            _CurrentAreaCode = value
        End Set
    End Property
    Private Property CurrentDeleteInd As String
        Get
            CurrentDeleteInd = _CurrentDeleteInd
        End Get
        Set(value As String)
            _CurrentDeleteInd = value
        End Set
    End Property
    Private Property CurrentCountyId As String
        Get
            CurrentCountyId = _CurrentCountyId
        End Get
        Set(value As String)
            _CurrentCountyId = value
        End Set
    End Property
    Private Property CurrentCountyDesc As String
        Get
            CurrentCountyDesc = _CurrentCountyDesc
        End Get
        Set(value As String)
            _CurrentCountyDesc = value
        End Set
    End Property
    Private Property CurrentCountryId As String
        Get
            CurrentCountryId = _CurrentCountryId
        End Get
        Set(value As String)
            _CurrentCountryId = value
        End Set
    End Property
    Private Property CurrentCountryDesc As String
        Get
            CurrentCountryDesc = _CurrentCountryDesc
        End Get
        Set(value As String)
            _CurrentCountryDesc = value
        End Set
    End Property
End Class
