' Holds the insurance form's coverage, MSP, referral and address controls as event-bound fields,
' plus properties that read and write private flags and the open tab. SetCoverage searches the
' coverage combo's items and selects the first one whose tag matches a given coverage value.
Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Public WithEvents cboCoverage As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboMSP As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents lstRefs As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents chkPracReferral As System.Windows.Forms.CheckBox
    Public WithEvents chkReferral As System.Windows.Forms.CheckBox
    Public WithEvents txtAddress1 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtAddress2 As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents txtCity As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents cboCountry As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboCounty As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents cboState As GalraNo.Epm.Components.UI.MITAREXComboEx
    Public WithEvents txtZip As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxEx
    Public WithEvents _lblLabel_29 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_28 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_9 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_8 As System.Windows.Forms.Label
    Public WithEvents _lblLabel_7 As System.Windows.Forms.Label
    Public WithEvents _cmdMenu_6 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdMenu_7 As GalraNo.Epm.Components.UI.MITAREXFpBtn

#Region "Methods"
    Public Property OpenTab() As RelationsColumns
        Get
            OpenTab = meOpenTab
        End Get
        Set(ByVal value As RelationsColumns)
            meOpenTab = value
        End Set
    End Property
    ''' <summary>
    ''' The property can only be set, so callers cannot read the stored flag back through it.
    ''' </summary>
    Public WriteOnly Property EncounterOpenInsurance() As Boolean
        Set(ByVal value As Boolean)
            mbEncounterOpenIns = value
        End Set
    End Property
    ''' <summary>
    ''' The flag is stored and returned exactly as given, and the property does no change tracking
    ''' of its own.
    ''' </summary>
    Public Property Dirty() As Boolean
        Get
            Dirty = mbDirty
        End Get
        Set(ByVal value As Boolean)
            mbDirty = value
        End Set
    End Property
    Public Property CalledFromEncounterPayer() As Boolean
        Get
            CalledFromEncounterPayer = mbCalledFromEncounterPayer
        End Get
        Set(ByVal value As Boolean)
            mbCalledFromEncounterPayer = value
        End Set
    End Property
    ''' <summary>
    ''' The eCov argument is passed ByRef, but the method only reads it.
    ''' </summary>
    Private Sub SetCoverage(ByRef eCov As CoverageTypes)
        Dim nLoop As Short
        ' The first matching item is selected and the loop stops, so with duplicate tags the
        ' earliest item wins. If nothing matches, no item's Selected state is changed.
        For nLoop = 0 To cboCoverage.ListItems.Count - 1
            ' CStr on an enum gives its numeric text. A coverage value of 2 is compared as "2"
            ' against the text StringParse takes from the tag using vbTab and 1, 1.
            If ((mcMisc.StringParse(CStr(cboCoverage.ListItems(nLoop).TagVariant), vbTab, 1, 1)) = CStr(eCov)) Then
                cboCoverage.ListItems.Item(nLoop).Selected = True
                Exit For
            End If
        Next
    End Sub
#End Region
End Class
