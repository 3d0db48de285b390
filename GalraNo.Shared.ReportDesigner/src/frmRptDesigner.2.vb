' Adds a Win32 temp-directory lookup and three private fields to the report designer form. These
' hold a window-placement record, a string and a hook flag that starts False.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports AlertBox.Controls

Imports GalraNo.Epm.Components.Bbp.BbpSupport

Imports GalraNo.Shared.MemClean


Partial Public Class frmRptDesigner
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	''' <summary>
	''' GetTempPathA copies the ANSI temp path into lpBuffer and returns its length without the
	''' null. The caller must pad the string to nBufferLength characters first. A result above
	''' nBufferLength is the size needed, and nothing is written.
	''' </summary>
	Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

	Private wp As modDesigner.WINDOWPLACEMENT
	Private sFilePub As String = String.Empty
	Private mbRptDesignerHookEnabled As Boolean = False

End Class
