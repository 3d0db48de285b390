' Declares the private enumerations for this part of the practice preferences form. They give
' names to grid column and row positions, zero-based checkbox indexes, calendar month numbers and
' option codes, so that these numbers can be referred to by name rather than as literals.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.PersistentClasses
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.BusinessModel
Imports GalraNo.EMR.Data

Partial Friend Class frmPracticePrefs
	Inherits NGEPMBaseForm

    ''' <summary>
    ''' Columns are numbered from 1, with the description column before the checked column.
    ''' </summary>
    Private Enum TasksColumns
        mmTasksColDesc = 1
        mmTasksColChecked = 2
    End Enum

    ''' <summary>
    ''' Row values are explicit and not contiguous. They start at 2, and no member has the value 12
    ''' or 21, so a row's value cannot be worked out from its place in the enum.
    ''' </summary>
    Private Enum TasksRows
        mmTasksRowReqSub = 2
        mmTasksRowReqDet = 3
        mmTasksRowReqSta = 4
        mmTasksRowReqPri = 5
        mmTasksRowReqAss = 6
        mmTasksRowReqStd = 7
        mmTasksRowReqFUD = 8
        mmTasksRowReqExpD = 9
        mmTasksRowReqSubGrp1 = 10
        mmTasksRowReqSubGrp2 = 11
        mmTasksRowReqRCB = 13
        mmTasksRowReqRCD = 14
        mmTasksRowReqRCR = 15
        mmTasksRowReqDCB = 16
        mmTasksRowReqDCD = 17
        mmTasksRowReqNPD = 18
        mmTasksRowReqNCD = 19
        mmTasksRowReqNCU = 20
        mmTasksRowCESkip = 22

    End Enum

    ''' <summary>
    ''' Members take consecutive values from 0, so mmChgPreventAddtlMod is 16 and the enum covers
    ''' seventeen positions.
    ''' </summary>
    Private Enum ChargeEntryCheckBox
        mmChgPreventRendMod = 0
        mmChgAllowFuture
        mmChgDfltPrimDiag
        mmChgNoFreeTextRef
        mmChgAddtlProv
        mmChgDispBtInfo
        mmChgDispToothSfcQuad
        mmChgDispRefProv
        mmChgAllowMultiTooth
        mmChgAutoFlagChgToRebill
        mmChgVoidWithTrans
        mmChgPreventRefMod
        mmChgRiskAdjustedDiags
        mmChgEPMNarrativeEMRNotes
        mmChgDfltPrvPOS
        mmChgMaxExtAmt
        mmChgPreventAddtlMod
    End Enum

    ''' <summary>
    ''' Uses the same 1-based description and checked column layout as TasksColumns, and
    ''' RelationRequireColumns and ChartRequireColumns repeat it.
    ''' </summary>
    Private Enum SlideRequireColumns
        mmSlideRequireColDesc = 1
        mmSlideRequireColChecked = 2
    End Enum

    Private Enum RelationRequireColumns
        mmRelatRequireColDesc = 1
        mmRelatRequireColChecked = 2
    End Enum

    Private Enum ChartRequireColumns
        mmChartRequireColDesc = 1
        mmChartRequireColChecked = 2
    End Enum

    'BEGIN:  FluSeason Enumeration for the Months of the Year

    Private Enum FluSeasonMonths
        ''' <summary>
        ''' Starting at 1 makes each member equal to its calendar month number, so December is 12,
        ''' the same numbering as DateTime.Month.
        ''' </summary>
        January = 1
        February
        March
        April
        May
        June
        July
        August
        September
        October
        November
        December
    End Enum
    'End Enum:  FluSeason Enumeration for the Months of the Year

    Private Enum ContractEditsColumns
        ''' <summary>
        ''' The following members increase by one from this value, so the columns run 1 through 9
        ''' and end with mmContractEditsColDispRoles at 9.
        ''' </summary>
        mmContractEditsColID = 1
        mmContractEditsColModule
        mmContractEditsColRoleID
        mmContractEditsColRoleIDs
        mmContractEditsColMinRange
        mmContractEditsColMaxRange
        mmContractEditsColDesc
        mmContractEditsColReqd
        mmContractEditsColDispRoles
        ''' <summary>
        ''' The count is set explicitly rather than by increment. Because the columns start at 1, it
        ''' equals the highest column index, so adding a column means updating this value as well.
        ''' </summary>
        mmContractEditsColsCount = 9
    End Enum


    ''' <summary>
    ''' Zero-based, so the four members have the values 0 through 3.
    ''' </summary>
    Private Enum mmASSearchAndWaitlistCheckBox
        mmASSrcAllowApptCreate = 0
        mmASSrcPromptToDefer
        mmASSrcAllowMulti
        mmASSrcEnableNearestLoc
    End Enum

    Private Enum RequirePhysicianTypes
        mmRendering = 0
        mmReferring = 1
        mmsupervising = 2
    End Enum

    ''' <summary>
    ''' TranSpreadSource and TranSpreadOptions both start at 1, so 0 is not a member value of
    ''' either.
    ''' </summary>
    Private Enum TranSpreadSource
        mmPatientSpread = 1
        mmThirdPartySpread = 2
    End Enum

    Private Enum TranSpreadOptions
        mmSpreadFIFO = 1
        mmSpreadWeighted = 2
        mmSpreadFIFOPRD = 3
    End Enum

    Private Enum PracticeAutoReleaseOption
        ''' <summary>
        ''' OptIn is 1, and the next two members follow as 2 and 3.
        ''' </summary>
        OptIn = 1
        OptOut
        OptInDefaulttoAutoRelease
    End Enum
    Private Enum RequiredChartField
        ''' <summary>
        ''' Starts at 1 and counts up by one, so mmVeteranstatus is 46. Inserting a member shifts
        ''' the value of every member after it.
        ''' </summary>
        mmReqfield = 1
        mmBirthdate
        mmDayphone
        mmHomephone
        mmAlternatephone
        mmSecondaryHmPhone
        mmEMail
        mmCellphone
        mmPrimarycare
        mmPrimarydental
        mmSSN
        mmContactpreference
        mmRace
        mmLanguage
        mmReligion
        mmChurch
        mmHomelessStatus
        mmMigrant
        mmLanguagebarrier
        mmPrimarymed
        mmPublichousing
        mmSchoolbased
        mmEthnicity
        mmTribalaffiliation
        mmBloodquantum
        mmClientdefined1
        mmClientdefined2
        mmClientdefined3
        mmClientdefined4
        mmClientdefined5
        mmClientdefined6
        mmClientdefined7
        mmClientdefined8
        mmClientdefined9
        mmClientdefined10
        mmClientdefined11
        mmClientdefined12
        mmClientdefined13
        mmClientdefined14
        mmCommunitycode
        mmHeadHousehold
        mmIHS
        mmClassification
        mmDescendancy
        mmFamilyinformation
        mmVeteranstatus
    End Enum

    ''' <summary>
    ''' There is no initializer, so the values start at 0: mmETVisaCC is 0 and mmETElectronicCheck
    ''' is 5.
    ''' </summary>
    Private Enum ElectPayMethodEnum
        mmETVisaCC
        mmETMasterCardCC
        mmETAmExCC
        mmETDiscoverCC
        mmETDebitCard
        mmETElectronicCheck
    End Enum
End Class
