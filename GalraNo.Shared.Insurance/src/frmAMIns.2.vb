' Declares the controls of a form built on NGEPMBaseForm, as one part of a partial class: list
' boxes, buttons, tab pages, a tab control and indexed control arrays. Every field is Public and
' WithEvents, so handlers in any part of the class can bind to their events with Handles clauses,
' and code outside the class can reach the controls directly.
Partial Friend Class frmAMIns
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
    Public WithEvents lstAuths As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdMenu_1 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _cmdMenu_5 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _vsTab_2 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstEligibility As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdMenu_2 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _vsTab_3 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents lstExternal As GalraNo.Epm.Components.ListBox.MITAREXListBox
    Public WithEvents _cmdMenu_0 As GalraNo.Epm.Components.UI.MITAREXFpBtn
    Public WithEvents _vsTab_5 As GalraNo.Epm.Components.UI.MITAREXTabPage
    Public WithEvents tabIns As GalraNo.Epm.Components.UI.MITAREXTabControl
    Public WithEvents cmdDemote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdMenu As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    Public WithEvents cmdPromote As GalraNo.Epm.Components.UI.MITAREXFpBtnArray
    ''' <summary>
    ''' The VB6 compatibility arrays group controls by index, so one handler can serve every member
    ''' and ask the array which one raised the event.
    ''' </summary>
    Public WithEvents lblLabel As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents lblPayer As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
    Public WithEvents optCopayType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents optPracCopayType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents txtInsCardName As GalraNo.Epm.Components.UI.MITAREXMaskedTextBoxExArray
    Public WithEvents vsTab As GalraNo.Epm.Components.UI.MITAREXTabPageArray
End Class
