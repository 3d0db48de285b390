' Declares a private enum of three numbered practice preferences, usable only inside the
' modEncounter module and its other partial files.
Imports Infragistics.Win.UltraWinGrid

Imports GalraNo.Epm.Components.Misc.My.Resources

Imports Resources = GalraNo.Epm.Components.Reports.Sql.Financial.My.Resources
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Misc

Partial Module modEncounter

	Private Enum PracticePrefs
		mmPatientPayTabFinInfoLinkTab = 1
		mmPatientPayTabEligBnfInfoLinkTab = 2
		''' <summary>
		''' The value 3 equals 1 Or 2, so it holds the bits of both members above.
		''' </summary>
		mmPatientPayTabFinAndEligBnfInfoLinkTab = 3
	End Enum

End Module
