' Partial form code that prepares the person lookup screen. The constructor first builds the
' designer controls, then runs InitializeDrarivan. Next it gathers the numbered designer controls
' into indexed arrays so handlers can reach them by position. Last, it creates zip code and search
' helpers from the services that modPersonLookup holds at that moment. The fields hold grid
' images, preference flags and viewer controls that other code of the class reads.
' ApplyRelationColumnDeleted redraws one column of the relations grid from each row's active flag.
Imports ImageGear.Windows.Forms
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Data
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Insurance.EligibilityReferral
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Search.Parse
Imports GalraNo.Epm.Components.Search.Search
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.WhoWhen
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.NextMD.UI
Imports GalraNo.Shared.Consent
Imports GalraNo.Shared.ImGear
Imports GalraNo.Shared.ProviderLookup
Imports System.Drawing.Color
Imports GalraNo.Core.Controls
Imports System.Drawing
Partial Friend Class frmAMPerson
    Inherits NGEPMBaseForm
    Dim blnContinue As Boolean = False
    ''' <summary>
    ''' Declared with an upper bound of 89, so it holds 90 slots, indexed 0 through 89.
    ''' </summary>
    Public moTrans(89) As Object
    'Task #15045
    Private msIsNotifPrefIconVisible As New Dictionary(Of String, Boolean)
    Private mstooltipNotificRef As New ToolTip
    'Mobile flag local variable
    Private IsPatientPortol As Boolean = False
    Private mcTrans As New MITAREXTransType

    ''' <summary>
    ''' Created as 1x1 bitmaps so the image fields are never Nothing once the form exists.
    ''' </summary>
    Private pSortAsc As New Drawing.Bitmap(1, 1)
    Private pSortDesc As New Drawing.Bitmap(1, 1)
    Public mcPrivacyNotice As New MITAREXPrivacyNotice

    '' Column Highlight in the Media Needed Relation Grid 22281
    Private pHide As New Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' Also 1x1 at construction, like the other image fields above.
    ''' </summary>
    Private pRequiredImg As New Drawing.Bitmap(1, 1)
    Private mclstSelectRaceOrder As New MITAREXListBox()
    ''' <summary>
    ''' Five flags, indices 0 to 4, all False until code sets them.
    ''' </summary>
    Private mabColumnPreferencesDirty(0 To 4) As Boolean

#Region "Drarivan Component"
    ''' <summary>
    ''' Declared WithEvents so handler methods in the class can attach to its events with Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents igPic As New ImageGear.Windows.Forms.ImGearPageView
    Private WithEvents igPicPanel As New Panel
#End Region
    ''' <summary>
    ''' Starts False for each new form instance.
    ''' </summary>
    Private mbActivatedAlready As Boolean = False
    Private _isCancleMouseEnter As Boolean = False

    Public Sub New()
        ' The base form constructor runs first, before any controls of this form are created.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent, so the designer controls already exist when it runs.
        InitializeDrarivan()

        'SET: Control Arrays
        Me.txtSearchUD = New MITAREXMaskedTextBoxExArray()
        ' Each designer control is registered under the number in its own name, here 0 to 13. Any
        ' control left out of this list cannot be reached through the array. This must follow
        ' InitializeComponent, since the underscore fields are created there.
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_0, 0)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_1, 1)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_2, 2)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_3, 3)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_4, 4)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_5, 5)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_6, 6)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_7, 7)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_8, 8)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_9, 9)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_10, 10)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_11, 11)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_12, 12)
        Me.txtSearchUD.SetIndex(Me._txtSearchUD_13, 13)

        Me.lstSearchUD = New MITAREXListBoxArray()
        ' Same 0 to 13 numbering as the txtSearchUD array, so an index picks the matching text box
        ' and list box.
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_0, 0)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_1, 1)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_2, 2)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_3, 3)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_4, 4)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_5, 5)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_6, 6)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_7, 7)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_8, 8)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_9, 9)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_10, 10)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_11, 11)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_12, 12)
        Me.lstSearchUD.SetIndex(Me._lstSearchUD_13, 13)

        Me.cmdContact = New MITAREXFpBtnArray()
        ' Six contact buttons, indices 0 to 5.
        Me.cmdContact.SetIndex(Me._cmdContact_0, 0)
        Me.cmdContact.SetIndex(Me._cmdContact_1, 1)
        Me.cmdContact.SetIndex(Me._cmdContact_2, 2)
        Me.cmdContact.SetIndex(Me._cmdContact_3, 3)
        Me.cmdContact.SetIndex(Me._cmdContact_4, 4)
        Me.cmdContact.SetIndex(Me._cmdContact_5, 5)

        Me.cmdDemote = New MITAREXFpBtnArray()
        ' The demote and promote arrays both use indices 0 to 2, so the same index points to the
        ' matching pair of buttons.
        Me.cmdDemote.SetIndex(Me._cmdDemote_0, 0)
        Me.cmdDemote.SetIndex(Me._cmdDemote_1, 1)
        Me.cmdDemote.SetIndex(Me._cmdDemote_2, 2)

        Me.cmdMenu = New MITAREXFpBtnArray()
        ' Eight menu buttons, indices 0 to 7.
        Me.cmdMenu.SetIndex(Me._cmdMenu_0, 0)
        Me.cmdMenu.SetIndex(Me._cmdMenu_1, 1)
        Me.cmdMenu.SetIndex(Me._cmdMenu_2, 2)
        Me.cmdMenu.SetIndex(Me._cmdMenu_3, 3)
        Me.cmdMenu.SetIndex(Me._cmdMenu_4, 4)
        Me.cmdMenu.SetIndex(Me._cmdMenu_5, 5)
        Me.cmdMenu.SetIndex(Me._cmdMenu_6, 6)
        Me.cmdMenu.SetIndex(Me._cmdMenu_7, 7)

        Me.cmdPromote = New MITAREXFpBtnArray()
        Me.cmdPromote.SetIndex(Me._cmdPromote_0, 0)
        Me.cmdPromote.SetIndex(Me._cmdPromote_1, 1)
        Me.cmdPromote.SetIndex(Me._cmdPromote_2, 2)

        Me.cmdUD = New MITAREXFpBtnArray()
        ' Fourteen buttons, 0 to 13, numbered like the txtSearchUD and lstSearchUD arrays.
        Me.cmdUD.SetIndex(Me._cmdUD_0, 0)
        Me.cmdUD.SetIndex(Me._cmdUD_1, 1)
        Me.cmdUD.SetIndex(Me._cmdUD_2, 2)
        Me.cmdUD.SetIndex(Me._cmdUD_3, 3)
        Me.cmdUD.SetIndex(Me._cmdUD_4, 4)
        Me.cmdUD.SetIndex(Me._cmdUD_5, 5)
        Me.cmdUD.SetIndex(Me._cmdUD_6, 6)
        Me.cmdUD.SetIndex(Me._cmdUD_7, 7)
        Me.cmdUD.SetIndex(Me._cmdUD_8, 8)
        Me.cmdUD.SetIndex(Me._cmdUD_9, 9)
        Me.cmdUD.SetIndex(Me._cmdUD_10, 10)
        Me.cmdUD.SetIndex(Me._cmdUD_11, 11)
        Me.cmdUD.SetIndex(Me._cmdUD_12, 12)
        Me.cmdUD.SetIndex(Me._cmdUD_13, 13)

        Me.cmdWhoWhen = New MITAREXFpBtnArray()
        Me.cmdWhoWhen.SetIndex(Me._cmdWhoWhen_0, 0)
        Me.cmdWhoWhen.SetIndex(Me._cmdWhoWhen_1, 1)
        Me.cmdWhoWhen.SetIndex(Me._cmdWhoWhen_2, 2)

        Me.cboCountry = New MITAREXComboExArray()
        ' The country, county and state arrays each hold two combos, at indices 0 and 1.
        Me.cboCountry.SetIndex(Me._cboCountry_0, 0)
        Me.cboCountry.SetIndex(Me._cboCountry_1, 1)

        Me.cboCounty = New MITAREXComboExArray()
        Me.cboCounty.SetIndex(Me._cboCounty_0, 0)
        Me.cboCounty.SetIndex(Me._cboCounty_1, 1)

        Me.cboState = New MITAREXComboExArray()
        Me.cboState.SetIndex(Me._cboState_0, 0)
        Me.cboState.SetIndex(Me._cboState_1, 1)

        Me.cboUDS = New MITAREXComboExArray()
        ' This array stops at 12, so it has one fewer slot than the 0 to 13 search arrays.
        Me.cboUDS.SetIndex(Me._cboUDS_0, 0)
        Me.cboUDS.SetIndex(Me._cboUDS_1, 1)
        Me.cboUDS.SetIndex(Me._cboUDS_2, 2)
        Me.cboUDS.SetIndex(Me._cboUDS_3, 3)
        Me.cboUDS.SetIndex(Me._cboUDS_4, 4)
        Me.cboUDS.SetIndex(Me._cboUDS_5, 5)
        Me.cboUDS.SetIndex(Me._cboUDS_6, 6)
        Me.cboUDS.SetIndex(Me._cboUDS_7, 7)
        Me.cboUDS.SetIndex(Me._cboUDS_8, 8)
        Me.cboUDS.SetIndex(Me._cboUDS_9, 9)
        Me.cboUDS.SetIndex(Me._cboUDS_10, 10)
        Me.cboUDS.SetIndex(Me._cboUDS_11, 11)
        Me.cboUDS.SetIndex(Me._cboUDS_12, 12)

        Me.txtContactExt = New MITAREXMaskedTextBoxExArray()
        ' Only indices 1 and 2 are registered, so this array has no entry at index 0.
        Me.txtContactExt.SetIndex(_txtContactExt_1, 1)
        Me.txtContactExt.SetIndex(_txtContactExt_2, 2)

        'SET: TC Components
        mcZip = New MITAREXZipCode(modPersonLookup.gcMisc, modPersonLookup.gcODBC, modPersonLookup.gcEventsSettings, modPersonLookup.gcPlaybook)
        ' A second, separate zip code object built from the same four module services, so it keeps
        ' its own state apart from mcZip.
        mcZip2 = New MITAREXZipCode(modPersonLookup.gcMisc, modPersonLookup.gcODBC, modPersonLookup.gcEventsSettings, modPersonLookup.gcPlaybook)
        ' Each search gets its own MITAREXSearch but shares the gcMisc and gcODBC references
        ' held by modPersonLookup when the form is constructed. Reassigning those module
        ' fields later does not reach these instances.
        mcPrimaryCareSearch = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcPrimaryDentalSearch = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef1Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef2Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef3Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef4Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef5Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef6Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef7Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef8Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef9Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef10Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef11Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef12Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef13Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        mcClientDef14Search = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
        ' Built the same way as the searches above, from the module references read at
        ' construction.
        mcUDSPrimaryMedCovSearch = New MITAREXSearch(modPersonLookup.gcMisc, modPersonLookup.gcODBC)
    End Sub

    ''' <summary>
    ''' Walks every row of mclstRelations. It sets the pHide picture in column 4 when the row's
    ''' column 2 holds "Y", and clears the picture otherwise. Column 4 text is emptied on every row,
    ''' so the cell shows only the picture.
    ''' </summary>
    Private Sub ApplyRelationColumnDeleted()
        Dim i As Short

        ' The loop runs from 1 to ListCount and uses i - 1, so it visits the zero-based rows 0 to
        ' ListCount - 1. For example, ListCount 3 gives rows 0, 1 and 2. An empty grid skips the
        ' loop. CShort overflows if ListCount is above 32767.
        For i = 1 To CShort(Me.mclstRelations.ListCount)
            ' UCase makes "y" match as well. Any other value, including an empty cell, takes the
            ' Else branch.
            If UCase(mclstRelations.TextMatrix(i - 1, 2)) = "Y" Then 'Active is "Y"
                mclstRelations.CellPicture(i - 1, 4) = pHide
            Else
                ' Clearing the picture on inactive rows means a row that was active before loses
                ' its old picture when this runs again.
                mclstRelations.CellPicture(i - 1, 4) = Nothing
            End If
            ' Runs on every row, active or not, so column 4 never shows text after this method.
            mclstRelations.CellText(i - 1, 4) = ""
        Next

    End Sub

End Class
