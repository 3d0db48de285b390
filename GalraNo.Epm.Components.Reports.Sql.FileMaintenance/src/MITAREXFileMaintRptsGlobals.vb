' Declares module-level Short fields shared across the project; the two setup routines in this
' document neither read nor write them.
Imports GalraNo.Epm.Components.BusinessModel

Partial Module MITAREXFileMaintRptsGlobals

	Public gnDUASetupTransIndex As Short
	Public gnDistWrkfl As Short	' Distribution Workflow

	'Document Mstr Rpt
	Public gnDocMstrDocTypeColumn As Short


	'Comm Detail Rpt
	Public gnCommDetRptId As Short

	Public gnSchedule As Short

	Public gnPlaybookTypeColumn As Short
	Public gnPlaybookColumn As Short
	Public gnCodeTypeColumn As Short
	Public gnCodeColumn As Short
End Module
