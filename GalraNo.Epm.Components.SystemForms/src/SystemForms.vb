''' <summary>
''' The numbers are explicit and may be stored or compared as integers, so do not renumber. A
''' new variable defaults to 0, ngSysFormUndefined.
''' </summary>
Public Enum SystemFormsNoteMode
    ngSysFormUndefined = 0
    ngSysFormOpenEncounterNote = 1
    ngSysFormNewEncounterNote = 2
    ngSysFormOpenChartNote = 3
    ngSysFormNewChartNote = 4
    ngSysFormOpenAlert = 5
    ngSysFormNewAlert = 6
    ngSysFormHistory = 7
    ngSysFormChargeNote = 8
    ngSysFormMCSNote = 9
    ngSysFormOpenAccountNote = 10
    ngSysFormNewAccountNote = 11
    ngSysFormNewICSDocNote = 12
    ngSysFormNewICSPageNote = 13
    ngSysFormOpenICSDocNote = 14
    ngSysFormOpenICSPageNote = 15
    ' The note mode the encounter payer (139) opens significant-event notes in.
    FlexForm = 13901
End Enum

''' <summary>
''' 0 is ngSysFormSystemLevelOnly, so an unassigned variable means system level only.
''' </summary>
Public Enum SystemFormsSigEventMode
    ngSysFormSystemLevelOnly = 0
    ngSysFormEnterpriseLevelOnly = 1
    ngSysFormPracticeLevelOnly = 2
    ngSysFormAll = 3
    ngSysFormAllSysAdmin = 4
    ngSysFormEntLevelOnlySysAdmin = 5
End Enum

''' <summary>
''' This starts at 0, so an unassigned mode reads as ngSysFormNewPayerCoPay.
''' </summary>
Public Enum SystemFormsCoPayMode
    ngSysFormNewPayerCoPay = 0
    ngSysFormOpenPayerCoPay = 1
    ngSysFormNewInsMaintCoPay = 2
    ngSysFormOpenInsMaintCoPay = 3
End Enum

Public Enum SystemFormsLDAPBulkMapMode
    ''' <summary>
    ''' Username is implicitly 0, which is also the value of an unassigned variable.
    ''' </summary>
    Username
End Enum

''' <summary>
''' No member is 0, so a fresh variable holds a value outside this list. The numbering leaves
''' gaps at 24 to 98 and 116 to 149.
''' </summary>
Public Enum ClinicalFolders
    'enum values for clinical either folders, note or data
    mmClinicAllergy = 1 'allergies folder
    mmClinicDiag = 2 'diagnosis folder
    mmClinicImage = 3 'Image folder
    mmClinicImmun = 4 'immunizations folder
    mmClinicMed = 5 'medications folder
    mmClinicNote = 6 'notes folder
    mmClinicOrder = 7 'orders folder
    mmClinicProb = 8 'problems folder
    mmClinicProc = 9 'procedures folder
    mmClinicResult = 10 'results folder
    mmClinicTherapy = 11 'therapy folder
    mmClinicVital = 12 'vitals folder
    mmClinicHeight = 13 'height node
    mmClinicWeight = 14 'weight node
    mmClinicPulse = 15 'pulse node
    mmClinicBP = 16 'BP node
    mmClinicTemp = 17 'temp node
    mmClinicUser1 = 18
    mmClinicUser2 = 19
    mmClinicUser3 = 20
    mmClinicUser4 = 21
    mmClinicRoot = 22
    mmClinicRecall = 23
    mmClinicEncounter = 99 'encounter aggregating root node
    mmNotesAppt = 100 'note folder either encounter or chart
    mmNotesAlert = 101
    mmClinicEncounterHistory = 102 'encounter folder aggregating history
    mmClinicEncounterHistoryChild = 103 'encounter folder
    mmClinicChartHistory = 104 'chart history folder
    mmNotesRoot = 105 'root folder in notes
    mmNotesCollections = 106
    mmNotesClinicRoot = 107
    mmNotesEligibility = 108
    mmNotesPersonal = 109
    mmNotesReferral = 110
    mmNotesReg = 111
    mmNotesShared = 112
    mmNotesHistoryRoot = 113
    mmNotesMedicalNecessity = 114
    mmNotesStatements = 115
    'more notes task branch enums
    mmNotesTasksRoot = 150
    mmNotesTasksEncounter = 151
    mmNotesTasksEncounterChild = 152
    mmNotesTasksChart = 153
    mmNotesTasksInvoice = 154
    mmNotesTasksInvoiceChild = 155
    mmNotesTasksAccount = 156
    'More folders
    mmClinicICS = 157
    mmClinicICSHistory = 158
    mmClinicICSEncounters = 159
    mmClinicChartCostEstForms = 160
End Enum

''' <summary>
''' This likewise starts at 1, so 0 names no member.
''' </summary>
Public Enum ClinicalSupport
    mmClinicListNotes = 1
    mmClinicListDiag = 2
    mmClinicListTitle = 3
    mmClinicListVitalsSingle = 4
    mmClinicListVitalsDouble = 5
    mmClinicListProcedure = 6
    mmClinicListRecall = 7
End Enum
