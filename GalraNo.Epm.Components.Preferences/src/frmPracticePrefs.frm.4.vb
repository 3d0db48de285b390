' Fills the relationship-requirement grid with captions and check marks. Column 1 rows 1–7 hold
' locked captions, with row 1 as a bold header. A select on practice_misc loads six Y/N indicators
' for the current practice into sRet. Column 2 is cleared, then a check image is placed beside
' each indicator set to Y.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.BusinessModel
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Shared.MedNecAPI
Imports GalraNo.Shared.MemClean
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Shared.Letters
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Images


Partial Friend Class frmPracticePrefs
	Inherits NGEPMBaseForm
	
#Region "Private Level Data"

#End Region

#Region "Preference Form Setup"

' Procedure : MMLoadRelationRequire
' DateTime  : 2/9/2006 13:23
' Purpose   : Set up the Data fields on the forms...
Private Sub MMLoadRelationRequire()
	
	Dim vRet As Object
	
	Dim lRowVariable As Short
	Dim iVariable As Short
	Dim iVariable2 As Short
	Dim sRet(,) As String
	
	'Setting Up the Spread Sheet
	With sprRelationReq
		
		For iVariable = 1 To 7
			
			.Col = 1
			.Row = iVariable
			.Lock = True
			
		Next 
		
		.Col = 1
		.Row = 1
		.Font = VB6.FontChangeBold(.Font, True)
		.SetText(1, 1, "Req on Relationship")
		.SetText(1, 2, "Address")
		.SetText(1, 3, "City")
		.SetText(1, 4, "State")
		.SetText(1, 5, "Zip")
		.SetText(1, 6, "Birth Date")
		.SetText(1, 7, "Sex")
		
	End With 
	
	With mcTrans
		.Init()
		.Trans = "select"
		.Table = "practice_misc"
		.Columns = "relat_req_address_ind, relat_req_city_ind, " & "relat_req_state_ind, relat_req_zip_ind, " & "relat_require_dob_ind, relat_require_sex_ind"
		' Doubling single quotes keeps the practice ID a valid SQL literal, so an ID of ab'c is
		' sent as 'ab''c'.
		.Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
	End With 
	
	vRet = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, sRet, miNumCols, mlNumRows, Nothing))
	
	With sprRelationReq
		For iVariable = 1 To 7
			.Col = 2
			.Row = iVariable
			.CellType = SS_CELL_TYPE_PICTURE
			.TypePictCenter = True
			.TypePictMaintainScale = False
			.TypePictStretch = False
			' Clearing every picture first means only indicators that read as Y end up checked.
			.TypePictPicture = Nothing
			If iVariable = 1 Then
				' Row 1 is the header, so it gets the disabled background and never a check.
				.BackColor = System.Drawing.Color.FromName(gcMisc.mmDisabledBackground)
			End If
			
			
		Next 
		lRowVariable = 1
		
		' The counter runs 1 to 6 beside grid rows 2 to 7, so the first selected column (the
		' address flag) marks row 2, Address. The test trims and upper-cases, so " y" also counts.
		For iVariable2 = 2 To 7
			If UCase(Trim(sRet(lRowVariable, 1))) = "Y" Then
				.Col = 2
				.Row = iVariable2
				.CellType = SS_CELL_TYPE_PICTURE
				.TypePictCenter = True
				.TypePictMaintainScale = False
				.TypePictStretch = False
				.TypePictPicture = imgCheck.Image
			End If
			lRowVariable = lRowVariable + 1
		Next 
		
		.Row = -1
		.Col = -1
	End With 
End Sub

#End Region

End Class
