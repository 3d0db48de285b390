Imports GalraNo.Epm
Imports GalraNo.Epm.Components.Misc

Partial Public Class NGCEMPI
    ''' <summary>
    ''' Partial class that holds one person's search and entry values and the per-position results
    ''' of a search against a remote MPI. The connection, misc and significant-events components are
    ''' passed into the constructor and shared, not created here.
    ''' </summary>
    Private mcODBC As Components.Odbc.NGEPMCDB
    Private mcMisc As Components.Misc.MITAREXMisc
    Private mcSigEvents As Components.SignificantEvents.MITAREXSigEvents
    'Holds a reference to a GalraNo NGEPMVBClasses.NGPerson object
    Private mcPerson As Object
    'Holds a reference to a GalraNo NGEPMVBClasses.NGPatient object

    Private mcPatient As Object

    Private msCurrentPracticeID As String

    'PURPOSE: Returns/Changes the Expired Indicator
    Public Property ExpiredIndicator() As String
        Get
            'DESCRIPTION:  Returns the Expired Indicator
            Return msExpiredIndicator
        End Get
        Set(ByVal Value As String)
            'DESCRIPTION:  Changes the Expired Indicator
            msExpiredIndicator = Value
        End Set
    End Property

    'gives a reference to query response class if invoked by epmbrusb or if it is invoked from VB with out the Query response class defined
    'QueryResponse class is used to store the data that is returned by the Remote MPI
    Private mcQR As QueryResponse.clsQueryResponse

    Private mcMPILog As NGCEMPILog

    ' Holds True if EMPI is setup, false otherwise
    Private mbExtMPI As Boolean

    ' Holds True if logging file is turned on, false otherwise
    Private mbLogEnabled As Boolean

    ' Holds a connection string to be used to access a remote MPI
    Private msConnection As String

    ' Holds a set of flags to modify database behavior
    Private msFlags As String

    ' Holds the name of the sending facility
    Private msSendingFacility As String

    'URLKEY - TortugaDO - HIE
    Private msDiscoveryServiceUrl As String

    ' Holds the external system ID
    Private msExtSysId As String


    ' Holds the input ID
    Private msInputID As String

    ' Holds the issuing organization
    Private msIssOrg As String

    'if "phonetic search " indicator is 1, soundex is applied on first name and last name . 
    'else regular like search is applied
    Private msPhoneticSearch As String

    'PURPOSE: Sets the phonetic search indicator
    Public WriteOnly Property PhoneticSearch() As Boolean
        'DESCRIPTION:  Changes the phonetic search indicator to "1" or "0"
        Set(ByVal Value As Boolean)
            ' The indicator is kept as the string "1" or "0" rather than a Boolean. It is
            ' write-only, so the value can only be read through msPhoneticSearch inside the class.
            If Value Then
                msPhoneticSearch = "1"
            Else
                msPhoneticSearch = "0"
            End If
        End Set
    End Property

    Private msGVIDIssOrg As String

    Private msGVIDRange As String
    Private msExternalSystemID As String
    Private msMachineName As String

    Private msServerNumber As String

    Private msServerPort As String
    Private msConnectionName As String

    Private msDestConnection As String
    Private msReadTimeout As String

    Private msSMA As String ' True is siemens, false otherwise

    ' Determines if MPIMode has ever been set
    Private mbEMPIModeSet As Boolean

    ' Holds the name of the external MPI find button
    Private msExtFindButtonText As String

    ' Holds the number of records returned by the Find Person RPC
    Private mlCount As Integer

    ' Holds the lookup code for whether EPMGenMRN ='Y'
    Private msEPMGenMRN As String

    ' Holds the lookup code for whether Patient Synchronization = 'Y'
    Private msPatSynchInd As String

    ' Holds issuing organization for EAD I.E. for Siemens IssOrg should not be External Sys ID which clnt maps in HIE
    Private msExtSysIssOrg As String

    ' Holds the number of the last successful DB write check
    Private mlLastWriteCheck As Integer

    ' Holds the lookup code for whether Patient Flag Synchronization = "Y"
    Private msPatientOnlySynchInd As String

    ' Holds True if the setup when using an external MPI is valid,
    ' false otherwise
    Private mbValidExternalSetup As Boolean

    'The following section defines the fields which hold data to be returned

    ' Holds the returned DOB when a series of person points is returned
    ' from the remote MPI
    Private msDOB As String

    ' Holds the returned City when a series of person points is returned
    ' from the remote MPI
    Private msCity As String

    ' Holds the returned first name when a series of person points is returned
    ' from the remote MPI
    Private msFirstName As String

    ' Holds the returned gender when a series of person points is returned
    ' from the remote MPI
    Private msGender As String

    ' Holds the returned home phone when a series of person points is returned
    ' from the remote MPI
    Private msHomePhone As String

    ' Holds the returned last name when a series of person points is returned
    ' from the remote MPI
    Private msLastName As String

    ' Holds the returned MRN when a series of person points is returned
    ' from the remote MPI
    Private msMRN As String

    ' Holds the returned middle name when a series of person points is returned
    ' from the remote MPI
    Private msMiddleName As String

    ' Holds the returned SSN when a series of person points is returned
    ' from the remote MPI
    Private msSSN As String

    ' Holds the returned Expired Indicator when a series of person points is returned
    ' from the remote MPI
    Private msExpiredIndicator As String

    ' Holds Date of Death returned 
    ' from EAD
    Private msExpiredDate As String

    ' Holds the returned Age when a series of person points is returned
    ' from the remote MPI
    Private msAge As String

    ' Holds the returned Address1 when a series of person points is returned
    ' from the remote MPI
    Private msAddress1 As String

    ' Holds the returned Address2 when a series of person points is returned
    ' from the remote MPI
    Private msAddress2 As String

    ' Holds the returned State when a series of person points is returned
    ' from the remote MPI
    Private msState As String

    ' Holds the returned ZIP when a series of person points is returned
    ' from the remote MPI
    Private msZip As String

    ' Holds the returned Prefix when a series of person points is returned
    ' from the remote MPI
    Private msPrefix As String

    ' Holds the returned Suffix when a series of person points is returned
    ' from the remote MPI
    Private msSuffix As String

    ' Holds the returned MothersMaidenName when a series of person points is returned
    ' from the remote MPI
    Private msMothersMaidenName As String

    ' Holds the returned MaritalStatus when a series of person points is returned
    ' from the remote MPI
    Private msMaritalStatus As String

    ' Holds the returned WorkPhone when a series of person points is returned
    ' from the remote MPI
    Private msWorkPhone As String

    ' Holds the returned WorkPhoneExt when a series of person points is returned
    ' from the remote MPI
    Private msWorkPhoneExt As String

    ' Holds the returned Country when a series of person points is returned
    ' from the remote MPI
    Private msCountry As String

    ' Holds the returned County when a series of person points is returned
    ' from the remote MPI
    Private msCounty As String

    ' Holds the returned Person ID when a series of person points is returned
    ' from the remote MPI
    Private msNGPersonID As String


    ' Holds the returned External ID when a series of person points is returned
    ' from the remote MPI
    Private msExternalID As String

    ' Holds the position of the selected person
    Private miSelectedIndex As Int16

    ' Holds the number of External Person Xref records found
    Private mlPersonExtXrefCount As Integer

    'This is the Homephone Comment
    Private msHomePhoneComment As String

    ''' <summary>
    ''' Both fields are String. One declaration covers the number and its comment.
    ''' </summary>
    Private msSecondHomePhone, msSecondHomePhoneComment As String

    Private msMobilePhone As String

    Private msMobilePhoneComment As String

    'This is the Workphone Comment
    Private msWorkPhoneComment As String

    Private msEmail As String

    'This replaces the existing Address Type with standard values from HIE
    'i.e.. 1 for BUSINESION, 2 HOME , 3 for TEMP and 0 for others
    'i.e. HIE address type : 760 - Home, 1560 - Business, 4415 - Temporary, 0 - others
    Private msAddressType As String

    'Adding Address Type ID
    Private msAddressTypeId As String

    'Holds the Interface Type
    Private msInterfaceType As String

    'Holds the Use QRF indicator
    Private msUseQRFInd As String

    'Holds the Trusted Link indicator
    Private msTrustedLinkInd As String
    'Holds the PersonNumber
    Private msPersonNbr As String

    ''' <summary>
    ''' Starts at 1, the first result position, because position 0 of the result arrays always reads
    ''' as empty.
    ''' </summary>
    Private miIndex As Integer = 1

    ' Holds the returned DOB when a series of person points is returned
    ' from the remote MPI
    Private msSecureDOB As String

    ' Holds the returned religion when a series of person points is returned
    ' from the remote MPI
    Private msReligion As String

    ' Holds the returned religion code when a series of person points is returned
    ' from the remote MPI
    Private msReligionCode As String

    ' Holds the returned alias name when a series of person points is returned
    ' from the remote MPI
    Private msAlias As String

    'Holds the returned Ethnicity when a series of person points is returned from the remote MPI
    Private msEthnicity As String
    'Holds the returned Race when a series of person points is returned from the remote MPI
    Private msRace As String

    'Holds the EPM CodeSet Name to be passed to EAD for Race
    Private msRaceCode As String

    'Holds the EPM CodeSet Name to be passed to EAD for Ethnicity
    Private msEthnicityCode As String
    'Holds the EPM CodeSet Name to be passed to EAD for language
    Private msLanguageCode As String

    Private msLanguage As String
    'Holds the returned MaritalStatus Code when a series of person points is returned from the remote MPI
    Private msMaritalStatusCode As String

    ' Holds the returned Church value when a series of person points is returned
    ' from the remote MPI
    Private msChurch As String

    ' Holds the returned Church code value when a series of person points is returned
    ' from the remote MPI
    Private msChurchCode As String

    ' Holds the data returned by the Load Person RPC
    Private masReturnDOB() As String

    Private masReturnCity() As String

    Private masReturnFirstName() As String

    Private masReturnGender() As String

    Private masReturnHomePhone() As String

    Private masReturnLastName() As String

    Private masReturnMRN() As String

    Private masReturnMiddleName() As String

    Private masReturnSSN() As String

    ' Holds the data returned by the Expired Indicator
    Private masReturnExpiredIndicator() As String

    ' Holds the data returned by the Date of Death
    Private masReturnDateofDeath() As String

    ' Holds the data returned by the Find Person RPC
    Private masReturnAge() As String

    Private masReturnAddress1() As String

    Private masReturnAddress2() As String

    Private masReturnState() As String

    Private masReturnZip() As String

    Private masReturnPrefix() As String

    Private masReturnSuffix() As String

    Private masReturnMothersMaidenName() As String

    Private masReturnMaritalStatus() As String

    Private masReturnMaritalStatusID() As String

    Private masReturnWorkPhone() As String

    Private masReturnWorkPhoneExt() As String

    Private masReturnCountry() As String

    Private masReturnCountryID() As String

    Private masReturnCounty() As String

    Private masReturnCountyID() As String

    Private masReturnNGPersonID() As String

    Private masReturnExternalID() As String
    Private masReturnConfidence() As String
    ''' <summary>
    ''' Jagged arrays: each result position holds its own String() of values. They are declared with
    ''' one slot so that position 0 exists. Position 0 is never read through ReturnRace or
    ''' ReturnRaceID.
    ''' </summary>
    Private masReturnRace(0)() As String
    Private masReturnRaceID(0)() As String
    'Holds the data returned by the Language in the pat Point request
    Private masReturnLanguage() As String
    Private masReturnLanguageID() As String
    'Holds the data returned by the RELIGION in the pat Point request
    Private masReturnReligion() As String
    Private masReturnReligionID() As String

    Private masReturnEthnicityID() As String
    Private masReturnEthnicity() As String

    Private masReturnChurchID() As String
    Private masReturnChurch() As String

    Private masReturnHomePhoneComment() As String
    Private masReturnSecondHomePhone() As String
    Private masReturnSecondHomePhoneComment() As String
    Private masReturnMobilePhone() As String
    Private masReturnMobilePhoneComment() As String
    Private masReturnWorkPhoneComment() As String

    Private masReturnEmail() As String

    Private masReturnAddressType() As String
    Private masReturnAddressTypeDesc() As String

    ''' <summary>
    ''' The members take the values 0 (GalraNoOnly) and 1 (External) from their order. Reordering
    ''' them changes the numbers any caller stores or compares.
    ''' </summary>
    Enum ngMPIMode
        ngMPIModeGalraNoOnly
        ngMPIModeExternal
        ' Person lookup (094): names its screens use.
        Enabled = 9401
        Enterprise = 9402
        Legacy = 9403
        MPI_Client = 9404
        MultiSite = 9405
        ngFull = 9406
        ngMPIAdvanced = 9407
        ngMPIBoth = 9408
        ngMPIConsumer = 9409
        ngMPIEnabled = 9410
        ngMPIModeNormal = 9411
        ngWoodside = 9412
        PatientFile = 9413
    End Enum

    ''' <summary>
    ''' The person lookup's (094) starting EMPI status. Its statuses are those of EMPIReturnTypes
    ''' (0 cancel, 1 match, 2 no match, 3 ignore); the person screen likewise starts its own at 1,
    ''' and any value but 0 lets the person editor open.
    ''' </summary>
    Enum ngEMPIStatus
        EMPI_PERSON = 1
    End Enum
    ' Constant holding the "External System ID" type for the external MPI ID
    ' No RECDEFS.cls defined value used here.
    Private Const ngIDTypeExternalID As String = "EE"
    ' Constant holding the "MR" (Medical Record Number) type for the general
    ' system identifier code
    Private Const ngGVIDTypeCodeMedRecNbr As String = "MR"
    ' Constant holding the "GALRANO" code value for the "Sending Facility"
    ' type for sending facility
    Private Const ngSendingFacilityID As String = "GALRANO"
    ' Constant holding the text of the button that allows users to 
    ' initiate an external MPI find.
    Private Const ngExtMPIFindButtonText As String = "EAD &Find"

    ' Constant identifying the Remote MPI as a Siemens EnterpriseAccess Demographics
    Private Const ngSiemensEAD As String = "Siemens"
    '***************************************************************************
    '       These constants represent enumerated values for each property that
    '       be returned by a person search.
    '       There are two separate sets of constants (One for FindPerson
    '       and one for LoadPerson.  Look below at each method for a
    '       description of the constants for that method.
    '***************************************************************************
    Private Const ngFName As Int16 = 0
    ''' <summary>
    ''' Field positions run from 0 to 35 without gaps. Each value must stay unique, because each one
    ''' names a single field position.
    ''' </summary>
    Private Const ngLName As Int16 = 1
    Private Const ngMName As Int16 = 2
    Private Const ngAge As Int16 = 3
    Private Const ngDOB As Int16 = 4
    Private Const ngGender As Int16 = 5
    Private Const ngAddr1 As Int16 = 6
    Private Const ngAddr2 As Int16 = 7
    Private Const ngCity As Int16 = 8
    Private Const ngState As Int16 = 9
    Private Const ngZip As Int16 = 10
    Private Const ngCounty As Int16 = 11
    Private Const ngCountry As Int16 = 12
    Private Const ngHomePhone As Int16 = 13
    Private Const ngWorkPhone As Int16 = 14
    Private Const ngAgeRange As Int16 = 15
    Private Const ngAgeUnits As Int16 = 16
    Private Const ngContactRole As Int16 = 17
    Private Const ngDeathInd As Int16 = 18
    Private Const ngLanguage As Int16 = 19
    Private Const ngMaritalStatus As Int16 = 20
    Private Const ngMothMaidName As Int16 = 21
    Private Const ngPrefix As Int16 = 22
    Private Const ngRace As Int16 = 23
    Private Const ngReligion As Int16 = 24
    Private Const ngSSN As Int16 = 25
    Private Const ngSuffix As Int16 = 26
    Private Const ngVIP As Int16 = 27
    Private Const ngInputID As Int16 = 28
    Private Const ngGVID As Int16 = 29
    Private Const ngGVIDCheckDigit As Int16 = 30
    Private Const ngGVIDIssuingOrg As Int16 = 31
    Private Const ngGVIDRange As Int16 = 32
    Private Const ngGVIDTypeCode As Int16 = 33
    Private Const ngFinancialAcctNbr As Int16 = 34
    Private Const ngSendingFacility As Int16 = 35

    ' Reference for Remote MPI data from the lookup set
    Private Const ngQRFIDIndexEnrolleeID As Int16 = 1
    ''' <summary>
    ''' Position of the MRN in the QRF ID lookup data. The enrollee ID is at position 1.
    ''' </summary>
    Private Const ngQRFIDIndexMRN As Int16 = 6
    ''' <summary>
    ''' Two-dimensional string data. lEMPIRows and iEMPICols hold its row and column counts.
    ''' </summary>
    Private asEMPISQLData(,) As String
    Private lEMPIRows As Integer
    Private iEMPICols As Integer
#Region "External Methods"
    ''' <summary>
    ''' Creates the class and initializes all class-level variables
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal oMisc As Components.Misc.MITAREXMisc, ByVal oODBC As Components.Odbc.NGEPMCDB, ByVal oSigEvents As Components.SignificantEvents.MITAREXSigEvents)
        mcMisc = oMisc
        mcODBC = oODBC
        mcSigEvents = oSigEvents
        ' The log writer is built from the same misc and ODBC objects passed in, so it depends on
        ' them being usable.
        mcMPILog = New NGCEMPILog(mcMisc, mcODBC)
        ' Connection and flags stay Nothing until their write-only properties are set.
        msConnection = Nothing
        msFlags = Nothing
        mbEMPIModeSet = False
    End Sub

    ''' <summary>
    ''' Writes a log message if logging is turned on
    ''' </summary>
    ''' <param name="sCallingMod">Name of calling module</param>
    ''' <param name="sCallingProc">Name of calling procedure</param>
    ''' <param name="sMessage">Text to write to the log</param>
    ''' <remarks></remarks>
    Public Sub LogEvent(ByRef sCallingMod As String, ByRef sCallingProc As String, ByRef sMessage As String)
        ' mbLogEnabled starts False, so nothing is written until logging is turned on. The message
        ' is trimmed before writing, and the caller's variables are passed ByRef but are not
        ' changed here.
        If mbLogEnabled Then
            mcMPILog.WriteToLog(sCallingMod, sCallingProc, Trim(sMessage))
        End If
    End Sub

#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Sets the flags that modify database behavior
    ''' </summary>
    ''' <value>Flags</value>
    ''' <remarks></remarks>
    Public WriteOnly Property Flags() As String
        Set(ByVal Value As String)
            ' Trim turns Nothing into "", so after this setter runs the field is never Nothing.
            msFlags = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Sets the connection string used to access a remote MPI
    ''' </summary>
    ''' <value>Connection string</value>
    ''' <remarks></remarks>
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal Value As String)
            ' Trim turns Nothing into "", so after this setter the connection string is "" rather
            ' than Nothing when nothing was given.
            msConnection = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Sets MPIMode to External when set to True, GalraNoOnly when set to False
    ''' </summary>
    ''' <value>True or False</value>
    ''' <remarks></remarks>
    Public Property MPIMode() As ngMPIMode
        Get
            ' The mode is derived from mbExtMPI, which starts False. Until the mode is set, it
            ' reads as GalraNoOnly.
            If mbExtMPI = True Then
                Return ngMPIMode.ngMPIModeExternal
            Else
                Return ngMPIMode.ngMPIModeGalraNoOnly
            End If
        End Get
        Set(ByVal Value As ngMPIMode)
            ' Only ngMPIModeExternal turns the external flag on. Any other value, including an
            ' undefined enum number, falls back to GalraNoOnly.
            If Value = ngMPIMode.ngMPIModeExternal Then
                mbExtMPI = True
            Else
                mbExtMPI = False
            End If
        End Set
    End Property

    'PURPOSE: Returns/Changes the PersonNumber
    Public Property PersonNbr() As String
        Get
            Return msPersonNbr
        End Get
        Set(ByVal Value As String)
            ' Stored untrimmed, so surrounding spaces are kept.
            msPersonNbr = Value
        End Set
    End Property
    'PURPOSE: Returns/Changes the Use QRF indicator
    Public Property UseQrfInd() As String
        Get
            Return msUseQRFInd
        End Get
        Set(ByVal Value As String)
            ' Stored untrimmed, so surrounding spaces are kept.
            msUseQRFInd = Value
        End Set
    End Property

    Public ReadOnly Property ValidEMPIURL() As Boolean
        Get
            ' In VB a Nothing string compares equal to "", so either test alone covers both null
            ' and empty. "Or" evaluates both sides, which is harmless here. Only a non-empty URL
            ' counts as valid, and it is not checked any further.
            If msDiscoveryServiceUrl = "" Or msDiscoveryServiceUrl = Nothing Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns whether the external MPI setup is valid.
    ''' </summary>
    ''' <value>True or False</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ValidExternalSetup() As Boolean
        Get
            ' Starts False, so the setup reads as invalid until the field is set elsewhere in the
            ' class.
            Return mbValidExternalSetup
        End Get
    End Property

    ''' <summary>
    ''' Sets the TrustedLinkInd i.e. N (No Linking needed), Y (Linking Needed)
    ''' </summary>
    ''' <value>N, Y</value>
    ''' <remarks></remarks>
    Public Property TrustedLinkInd() As String
        Get
            Return msTrustedLinkInd
        End Get
        Set(ByVal Value As String)
            ' Stored untrimmed, so the stored value must match exactly what callers compare it
            ' against, for example "Y" or "N".
            msTrustedLinkInd = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the Interface Type i.e. HL7/POP.
    ''' </summary>
    ''' <value>Text</value>
    ''' <remarks>Used by EAD.  Currently EAD is looking at The
    ''' EncounterNumber column to determine the interface type. i.e.HL7/POP
    ''' Until all clients stop using POP EAD will not switch to using
    ''' MSFlag1 column.</remarks>
    Public Property InterfaceType() As String
        Get
            Return msInterfaceType
        End Get
        Set(ByVal Value As String)
            msInterfaceType = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the date of birth
    ''' </summary>
    ''' <value>The date of birth</value>
    ''' <remarks></remarks>
    Public Property DOB() As String
        Get
            Return msDOB
        End Get
        Set(ByVal Value As String)
            ' An untouched date mask "__/__/____" is stored as Nothing, so a blank field is never
            ' kept as a date. A partly filled mask does not match exactly, so it is kept trimmed.
            ' IIf evaluates Trim(Value) in both cases, and Trim(Nothing) returns "".
            msDOB = IIf(Value <> "__/__/____", Trim(Value), Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Gets the date of death for circumstances when a person is deceased
    ''' </summary>
    ''' <param name="iIndex">Index of the returned person; 0 returns an empty string</param>
    ''' <value>The Date of Death for a person</value>
    ''' <remarks></remarks>
    Default Public ReadOnly Property ReturnDOD(ByVal iIndex As Int16) As String
        Get
            ' Result positions start at 1, and position 0 always reads as empty. Any other index
            ' must lie within the array's bounds, or the read throws IndexOutOfRangeException. If
            ' the array has not been allocated yet, the read throws NullReferenceException.
            If iIndex = 0 Then
                ReturnDOD = String.Empty
            Else
                ReturnDOD = masReturnDateofDeath(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns/Changes the city
    ''' </summary>
    ''' <value>The city</value>
    ''' <remarks></remarks>
    Public Property City() As String
        Get
            Return msCity
        End Get
        Set(ByVal Value As String)
            msCity = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the first name
    ''' </summary>
    ''' <value>The first name</value>
    ''' <remarks></remarks>
    Public Property FirstName() As String
        Get
            Return msFirstName
        End Get
        Set(ByVal Value As String)
            msFirstName = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the home phone
    ''' </summary>
    ''' <value>The home phone</value>
    ''' <remarks></remarks>
    Public Property HomePhone() As String
        Get
            Return msHomePhone
        End Get
        Set(ByVal Value As String)
            msHomePhone = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns the last code value for EPMGenMRN chosen for this MPIDef
    ''' </summary>
    ''' <value></value>
    ''' <returns>The code value</returns>
    ''' <remarks></remarks>

    Public ReadOnly Property EPMGenMRNInd() As String
        Get
            EPMGenMRNInd = msEPMGenMRN
        End Get
    End Property

    ''' <summary>
    ''' Returns the last code value for Patient Synchronization chosen for this MPIDef
    ''' not specific to patient points
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PatSynchInd() As String
        Get
            PatSynchInd = msPatSynchInd
        End Get
    End Property

    ''' <summary>
    ''' Returns/Changes the last name
    ''' </summary>
    ''' <value>The last name</value>
    ''' <remarks></remarks>
    Public Property LastName() As String
        Get
            Return msLastName
        End Get
        Set(ByVal Value As String)

            msLastName = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns/Changes the MRN
    ''' </summary>
    ''' <value>The MRN</value>
    ''' <remarks></remarks>
    Public Property MRN() As String
        Get
            Return msMRN
        End Get
        Set(ByVal Value As String)
            msMRN = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the middle name
    ''' </summary>
    ''' <value>The middle name</value>
    ''' <remarks></remarks>
    Public Property MiddleName() As String
        Get
            Return msMiddleName
        End Get
        Set(ByVal Value As String)
            msMiddleName = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns/Changes the SSN
    ''' </summary>
    ''' <value>The Social Security Number</value>
    ''' <remarks></remarks>
    Public Property SSN() As String
        Get
            Return msSSN
        End Get
        Set(ByVal Value As String)
            msSSN = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the age
    ''' </summary>
    ''' <value>The patient's age</value>
    ''' <remarks></remarks>
    Public Property Age() As String
        Get
            Return msAge
        End Get
        Set(ByVal Value As String)
            msAge = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the gender
    ''' </summary>
    ''' <value>The gender : M for a male, F for a female</value>
    ''' <remarks></remarks>
    Public Property Gender() As String
        Get
            Return msGender
        End Get
        Set(ByVal Value As String)
            msGender = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the address1
    ''' </summary>
    ''' <value>The first line of the address</value>
    ''' <remarks></remarks>
    Public Property Address1() As String
        Get
            Return msAddress1
        End Get
        Set(ByVal Value As String)
            msAddress1 = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the address 2
    ''' </summary>
    ''' <value>The second line of the address</value>
    ''' <remarks></remarks>
    Public Property Address2() As String
        Get
            Return msAddress2
        End Get
        Set(ByVal Value As String)
            msAddress2 = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the state
    ''' </summary>
    ''' <value>The state</value>
    ''' <remarks></remarks>
    Public Property State() As String
        Get
            Return msState
        End Get
        Set(ByVal Value As String)
            msState = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Returns/Changes thee zip code
    ''' </summary>
    ''' <value>The Zip Code</value>
    ''' <remarks></remarks>
    Public Property Zip() As String
        Get
            Return msZip
        End Get
        Set(ByVal Value As String)
            msZip = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the prefix
    ''' </summary>
    ''' <value>The prefix</value>
    ''' <remarks></remarks>
    Public Property Prefix() As String
        Get
            Return msPrefix
        End Get
        Set(ByVal Value As String)
            msPrefix = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the suffix
    ''' </summary>
    ''' <value>The suffix</value>
    ''' <remarks></remarks>
    Public Property Suffix() As String
        Get
            Return msSuffix
        End Get
        Set(ByVal Value As String)
            msSuffix = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the mother's maiden name
    ''' </summary>
    ''' <value>The mother's maiden name</value>
    ''' <remarks></remarks>
    Public Property MothersMaidenName() As String
        Get
            Return msMothersMaidenName
        End Get
        Set(ByVal Value As String)
            msMothersMaidenName = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the marital status
    ''' </summary>
    ''' <value>,The marital status</value>
    ''' <remarks></remarks>

    Public Property MaritalStatus() As String
        Get
            Return msMaritalStatus
        End Get
        Set(ByVal Value As String)
            msMaritalStatus = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the marital status code
    ''' </summary>
    ''' <value>,The Marital Status Code</value>
    ''' <remarks></remarks>
    Public Property MaritalStatusCode() As String
        Get
            Return msMaritalStatusCode
        End Get
        Set(ByVal Value As String)
            msMaritalStatusCode = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the work phone
    ''' </summary>
    ''' <value>The work phone</value>
    ''' <remarks></remarks>

    Public Property WorkPhone() As String
        Get
            Return msWorkPhone
        End Get
        Set(ByVal Value As String)
            msWorkPhone = Trim(Value)
        End Set
    End Property

    ''' <summary>
    '''Changes the work phone extension 
    ''' </summary>
    ''' <value>The phone extension</value>
    ''' <remarks></remarks>
    Public Property WorkPhoneExt() As String
        Get
            Return msWorkPhoneExt
        End Get
        Set(ByVal Value As String)
            msWorkPhoneExt = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the country
    ''' </summary>
    ''' <value>  Country</value>
    ''' <remarks></remarks>
    Public Property Country() As String
        Get
            Return msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the county
    ''' </summary>
    ''' <value>  County</value>
    ''' <remarks></remarks>
    Public Property County() As String
        Get
            Return msCounty
        End Get
        Set(ByVal Value As String)
            msCounty = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the comment or description of the home phone
    ''' </summary>
    ''' <value>The comment/description</value>
    ''' <remarks></remarks>

    Public Property HomePhoneComment() As String
        Get
            Return msHomePhoneComment
        End Get
        Set(ByVal Value As String)
            msHomePhoneComment = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Changes the second home phone
    ''' </summary>
    ''' <value>Second home phone</value>
    ''' <remarks></remarks>
    Public Property SecondHomePhone() As String
        Get
            Return msSecondHomePhone
        End Get
        Set(ByVal Value As String)
            msSecondHomePhone = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Changes the comment or description of the second home phone
    ''' </summary>
    ''' <value>The comment/description</value>
    ''' <remarks></remarks>
    Public Property SecondHomePhoneComment() As String
        Get
            Return msSecondHomePhoneComment
        End Get
        Set(ByVal Value As String)
            msSecondHomePhoneComment = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Changes the MobilePhone
    ''' </summary>
    ''' <value>Mobile Phone</value>
    ''' <remarks></remarks>
    Public Property MobilePhone() As String
        Get
            Return msMobilePhone
        End Get
        Set(ByVal Value As String)
            msMobilePhone = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Changes the comment or description of the MobilePhone
    ''' </summary>
    ''' <value>The comment/description</value>
    ''' <remarks></remarks>
    Public Property MobilePhoneComment() As String
        Get
            Return msMobilePhoneComment
        End Get
        Set(ByVal Value As String)
            msMobilePhoneComment = Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' Returns/Changes the comment or description of the work phone
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property WorkPhoneComment() As String
        Get
            Return msWorkPhoneComment
        End Get
        Set(ByVal Value As String)
            msWorkPhoneComment = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the email
    ''' </summary>
    ''' <value>The email</value>
    ''' <remarks></remarks>
    Public Property Email() As String
        Get
            Return msEmail
        End Get
        Set(ByVal Value As String)
            msEmail = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes Address Type
    ''' </summary>
    ''' <value>The address type</value>
    ''' <remarks></remarks>
    Public Property AddressType() As String
        Get
            Return msAddressType
        End Get
        Set(ByVal Value As String)
            msAddressType = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the Address Type ID
    ''' </summary>
    ''' <value>The address type ID</value>
    ''' <remarks></remarks>

    Public Property AddressTypeID() As String
        Get
            Return msAddressTypeId
        End Get
        Set(ByVal Value As String)
            msAddressTypeId = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/Changes the GalraNo person id
    ''' </summary>
    ''' <value>The GalraNo person id</value>
    ''' <remarks></remarks>
    Public Property NGPersonID() As String
        Get
            Return msNGPersonID
        End Get
        Set(ByVal Value As String)
            msNGPersonID = Trim(Value)
        End Set
    End Property


    Public Property InputID() As String
        'DESCRIPTION:  Returns the Input ID
        Get
            Return msInputID
        End Get
        'REMARKS:      This is the identifier used by the database tables to
        '              generate unique record identifiers
        Set(ByVal Value As String)
            'PURPOSE: Changes the Input ID
            msInputID = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Returns/changes the external ID
    ''' </summary>
    ''' <value>External ID</value>
    ''' <remarks></remarks>
    Public Property ExternalID() As String
        Get
            Return msExternalID
        End Get
        Set(ByVal Value As String)
            msExternalID = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' Returns the text of the Find Person button text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ExtFindButtonText() As String
        Get
            ' Trimmed on each read. While the field is Nothing, the text reads as "".
            ExtFindButtonText = Trim(msExtFindButtonText)
        End Get
    End Property


#Region "Person Point"

    ''' <summary>
    ''' Retrieves the date of birth for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnDOB(ByVal iIndex As Int16) As String
        Get
            ' Same rule as every Return property: position 0 gives String.Empty. Positions 1 and
            ' up read straight from the array with no bounds check of their own.
            If iIndex = 0 Then
                ReturnDOB = String.Empty
            Else
                ReturnDOB = masReturnDOB(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the city for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnCity(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnCity = String.Empty
            Else
                ReturnCity = masReturnCity(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the first name for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnFirstName(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnFirstName = String.Empty
            Else
                ReturnFirstName = masReturnFirstName(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the gender for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnGender(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnGender = String.Empty
            Else
                ReturnGender = masReturnGender(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the expired indicator for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnExpiredIndicator(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnExpiredIndicator = String.Empty
            Else
                ReturnExpiredIndicator = masReturnExpiredIndicator(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the home phone for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnHomePhone(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnHomePhone = String.Empty
            Else
                ReturnHomePhone = masReturnHomePhone(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the last name for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnLastName(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnLastName = String.Empty
            Else
                ReturnLastName = masReturnLastName(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the middle name for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMiddleName(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMiddleName = String.Empty
            Else
                ReturnMiddleName = masReturnMiddleName(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the SSN for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnSSN(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnSSN = String.Empty
            Else
                ReturnSSN = masReturnSSN(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the age for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnAge(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnAge = String.Empty
            Else
                ReturnAge = masReturnAge(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the first address line for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnAddress1(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnAddress1 = String.Empty
            Else
                ReturnAddress1 = masReturnAddress1(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the second address line for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnAddress2(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnAddress2 = String.Empty
            Else
                ReturnAddress2 = masReturnAddress2(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the state for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnState(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnState = String.Empty
            Else
                ReturnState = masReturnState(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the zip code for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnZip(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnZip = String.Empty
            Else
                ReturnZip = masReturnZip(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the prefix for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnPrefix(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnPrefix = String.Empty
            Else
                ReturnPrefix = masReturnPrefix(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the suffix for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnSuffix(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnSuffix = String.Empty
            Else
                ReturnSuffix = masReturnSuffix(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the mother's maiden name for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMothersMaidenName(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMothersMaidenName = String.Empty
            Else
                ReturnMothersMaidenName = masReturnMothersMaidenName(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the marital status for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMaritalStatus(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMaritalStatus = String.Empty
            Else
                ReturnMaritalStatus = masReturnMaritalStatus(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the marital status ID for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMaritalStatusID(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMaritalStatusID = String.Empty
            Else
                ReturnMaritalStatusID = masReturnMaritalStatusID(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the church for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnChurch(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnChurch = String.Empty
            Else
                ReturnChurch = masReturnChurch(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the church ID for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnChurchID(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnChurchID = String.Empty
            Else
                ReturnChurchID = masReturnChurchID(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the work phone for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnWorkPhone(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnWorkPhone = String.Empty
            Else
                ReturnWorkPhone = masReturnWorkPhone(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the work phone extension for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnWorkPhoneExt(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnWorkPhoneExt = String.Empty
            Else
                ReturnWorkPhoneExt = masReturnWorkPhoneExt(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the home phone comment for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnHomePhoneComment(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnHomePhoneComment = String.Empty
            Else
                ReturnHomePhoneComment = masReturnHomePhoneComment(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the second home phone for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnSecondHomePhone(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnSecondHomePhone = String.Empty
            Else
                ReturnSecondHomePhone = masReturnSecondHomePhone(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the second home phone comment for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnSecondHomePhoneComment(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnSecondHomePhoneComment = String.Empty
            Else
                ReturnSecondHomePhoneComment = masReturnSecondHomePhoneComment(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the mobile phone for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMobilePhone(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMobilePhone = String.Empty
            Else
                ReturnMobilePhone = masReturnMobilePhone(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the mobile phone comment for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMobilePhoneComment(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMobilePhoneComment = String.Empty
            Else
                ReturnMobilePhoneComment = masReturnMobilePhoneComment(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the work phone comment for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnWorkPhoneComment(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnWorkPhoneComment = String.Empty
            Else
                ReturnWorkPhoneComment = masReturnWorkPhoneComment(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the email for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnEmail(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnEmail = String.Empty
            Else
                ReturnEmail = masReturnEmail(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the address type for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnAddressType(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnAddressType = String.Empty
            Else
                ReturnAddressType = masReturnAddressType(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the address type description for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnAddressTypeDesc(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnAddressTypeDesc = String.Empty
            Else
                ReturnAddressTypeDesc = masReturnAddressTypeDesc(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the country for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnCountry(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnCountry = String.Empty
            Else
                ReturnCountry = masReturnCountry(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the county for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnCounty(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnCounty = String.Empty
            Else
                ReturnCounty = masReturnCounty(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the external ID for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnExternalID(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnExternalID = String.Empty
            Else
                ReturnExternalID = masReturnExternalID(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the MRN for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnMRN(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnMRN = String.Empty
            Else
                ReturnMRN = masReturnMRN(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the confidence for the specified index returned from the remote MPI
    ''' </summary>
    Public ReadOnly Property ReturnConfidence(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnConfidence = String.Empty
            Else
                ReturnConfidence = masReturnConfidence(iIndex)
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Returns the selected index value of the Select Patient Form
    ''' </summary>
    ''' <value>position of the selected index</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property SelectedIndex() As Int16
        Get
            Return miSelectedIndex
        End Get
        Set(ByVal Value As Int16)
            ' Int16, so at most 32767. Position 0 makes every Return property give an empty
            ' result.
            miSelectedIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the number of records found 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads ReadOnly Property Count() As Integer
        Get
            ' Holds mlCount, which starts at 0.
            Count = mlCount
        End Get
    End Property

    ''' <summary>
    ''' Returns the number of ext prsn xref records
    ''' </summary>
    ''' <returns>The number of records</returns>
    ''' <remarks></remarks>
    Public Overloads ReadOnly Property PersonExternalXrefCount() As Integer
        Get
            ' Holds mlPersonExtXrefCount, which starts at 0.
            PersonExternalXrefCount = mlPersonExtXrefCount
        End Get
    End Property
    ''' <summary>
    ''' Allows the setting the NGPerson object that will be used to
    ''' Create a new person record linked to an existing external
    ''' MPI record.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property NGPerson() As Object
        Set(ByVal Value As Object)
            ' Stored as Object, so no type check happens on assignment. A wrong object shows up
            ' only when its members are used.
            mcPerson = Value
        End Set
    End Property

    ''' <summary>
    ''' Allows the setting the NGPatient object that will be used to
    ''' Create a new patient record linked to an existing external
    ''' MPI record.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property NGPatient() As Object
        Set(ByVal Value As Object)
            ' Stored as Object, like NGPerson, with no type check on assignment.
            mcPatient = Value
        End Set
    End Property

    ''' <summary>
    ''' Retrieves the Religion data for the specified index returned
    ''' from a remote MPI Load Person RPC.
    ''' </summary>
    ''' <value>Religion</value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnReligion(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnReligion = String.Empty
            Else
                ReturnReligion = masReturnReligion(iIndex)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the Religion ID
    ''' </summary>
    ''' <value></value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnReligionID(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnReligionID = String.Empty
            Else
                ReturnReligionID = masReturnReligionID(iIndex)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Retrieves the Language data for the specified index returned
    ''' from a remote MPI Load Person RPC.
    ''' </summary>
    ''' <value></value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnLanguage(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnLanguage = String.Empty
            Else
                ReturnLanguage = masReturnLanguage(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrives the Language ID from the remote MPI Load Person RPC
    ''' </summary>
    ''' <value></value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnLanguageID(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnLanguageID = String.Empty
            Else
                ReturnLanguageID = masReturnLanguageID(iIndex)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Retrieves the Race data for the specified index returned
    ''' from a remote MPI Load Person RPC.
    ''' </summary>
    ''' <value></value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnRace(ByVal iIndex As Int16) As String
        Get
            Dim sRace As String = String.Empty
            If iIndex = 0 Then
                ' Returns Nothing for position 0, unlike the other Return properties, which give
                ' String.Empty. Callers must handle both.
                ReturnRace = Nothing
            Else
                ' Each position holds its own array of race values, so one person can carry
                ' several races. They are joined into a single display string.
                For i As Integer = 0 To masReturnRace(iIndex).Length - 1
                    sRace = sRace & masReturnRace(iIndex)(i) & "; "
                Next
                ' Cuts from the last ";" to the end, which always removes the trailing separator
                ' added by the loop. For example {"White", "Asian"} builds "White; Asian; " and
                ' returns "White; Asian". A ";" inside a value is kept, because only the last one
                ' is cut.
                If sRace.Length = 0 Then
                    ReturnRace = String.Empty
                Else
                    ReturnRace = sRace.Remove(sRace.LastIndexOf(";"), sRace.Length - sRace.LastIndexOf(";"))
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the RaceID data for the specified index returned
    ''' from a remote MPI Load Person RPC.
    ''' </summary>
    ''' <value></value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnRaceID(ByVal iIndex As Int16) As String()
        Get
            If iIndex = 0 Then
                ReturnRaceID = Nothing
            Else
                ' Hands back the stored array itself, not a copy. A caller that changes its
                ' elements changes the result held by this object.
                ReturnRaceID = masReturnRaceID(iIndex)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Retrieves the Ethnicity data for the specified index returned
    ''' </summary>
    ''' <value>Ethnicity</value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks>from a remote MPI Load Person RPC.</remarks>
    Public ReadOnly Property ReturnEthnicity(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnEthnicity = String.Empty
            Else
                ReturnEthnicity = masReturnEthnicity(iIndex)
            End If

        End Get
    End Property

    ''' <summary>
    ''' Retrieves the Ethincity ID for the specified index return
    ''' from a remote MPI
    ''' </summary>
    ''' <value></value>
    ''' <param name="iIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ReturnEthnicityID(ByVal iIndex As Int16) As String
        Get
            If iIndex = 0 Then
                ReturnEthnicityID = String.Empty
            Else
                ReturnEthnicityID = masReturnEthnicityID(iIndex)
            End If

        End Get
    End Property
    ''' <summary>
    ''' Sets the index to be used when writing to an external MPI.
    ''' When a provider is selected from a list of providers,
    ''' the index set by this property will determine which one
    ''' to write out to the remote MPI.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property Index() As Integer
        Set(ByVal Value As Integer)
            ' Accepts an Integer, but the Return properties take Int16. A value above 32767 cannot
            ' be passed on to them without overflow.
            miIndex = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the external system ID.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property ExtSysId() As String
        Get
            Return msExtSysId
        End Get
    End Property

    Public ReadOnly Property CurrentPracticeID() As String
        Get
            Return msCurrentPracticeID
        End Get
    End Property

#End Region

#Region "Public Properties"


    '*******************************************************************************
    '       Person-Related Properties
    '*******************************************************************************
    ''' <summary>
    ''' Sets the secured date of birth or applicable date if the DOB is secured
    ''' </summary>
    ''' <value>Secured Date of Birth</value>
    ''' <remarks></remarks>

    Public WriteOnly Property SecureDOB() As String

        Set(ByVal Value As String)
            ' Same mask rule as DOB: the exact empty mask becomes Nothing, and anything else is
            ' kept trimmed.
            msSecureDOB = IIf(Value <> "__/__/____", Trim(Value), Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Returns a value representing the synchronization setting for this
    ''' MPI for Patient Flags.
    ''' </summary>
    ''' <value>Flag value</value>
    ''' <remarks></remarks>
    Public Property PatientOnlySynchInd() As String
        Get
            Return msPatientOnlySynchInd
        End Get
        Set(ByVal Value As String)
            ' Stored untrimmed, so the stored value must match exactly what callers compare it
            ' against.
            msPatientOnlySynchInd = Value
        End Set
    End Property

    '*******************************************************************************
    ' Purpose: Returns the religion for a person
    ' Inputs:  Nothing
    ' Returns: A religion type of string
    ' Calls:   Nothing
    ' Assumes: None
    '*******************************************************************************
    Public Property Religion() As String
        Get
            Return msReligion
        End Get
        Set(ByVal Value As String)
            ' Stored as given, with no trimming, unlike ReligionCode.
            msReligion = Value
        End Set
    End Property

    '*******************************************************************************
    ' Purpose: Returns/Changes the religion code
    ' Inputs:  Nothing
    ' Returns: Religion type of string
    ' Calls:   Nothing
    ' Assumes: None
    '*******************************************************************************
    Public Property ReligionCode() As String
        Get
            Return msReligionCode
        End Get
        Set(ByVal Value As String)
            msReligionCode = Trim(Value)
        End Set
    End Property

    '*******************************************************************************
    ' Purpose:  Access the alias name
    ' Inputs:   Nothing
    ' Returns:  An alias type of string
    ' Calls:    Nothing
    ' Assumes:  None
    '*******************************************************************************
    Public Property AliasName() As String
        Get
            Return msAlias
        End Get
        Set(ByVal Value As String)
            ' Stored as given, with no trimming, unlike most name fields.
            msAlias = Value
        End Set
    End Property

#Region "External-Defined Public Methods"

    ''' <summary>
    ''' Returns/Changes the date of death
    ''' </summary>
    ''' <value>Date of death</value>
    ''' <remarks></remarks>
    Public Property ExpiredDate() As String
        Get
            Return msExpiredDate
        End Get
        Set(ByVal Value As String)
            ' Same mask rule as DOB, applied to the date of death.
            msExpiredDate = IIf(Value <> "__/__/____", Trim(Value), Nothing)
        End Set
    End Property

#End Region


#End Region

End Class
