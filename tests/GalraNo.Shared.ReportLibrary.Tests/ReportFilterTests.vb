Imports System.Reflection
Imports GalraNo.Shared.ReportLibrary

Public Class ReportFilterTests

    Private Shared ReadOnly FilterType As Type = GetType(ZALRONIXReport).Assembly.GetType("GalraNo.Shared.ReportLibrary.frmReportFilter")
    Private Shared ReadOnly MainType As Type = GetType(ZALRONIXReport).Assembly.GetType("GalraNo.Shared.ReportLibrary.modMain")

    ' The filter screen as the report filter builds it, with no host objects handed over.
    Private Shared Function NewFilterForm() As Form
        Return DirectCast(Activator.CreateInstance(FilterType, New Object() {Nothing, Nothing, Nothing, Nothing, Nothing, Nothing}), Form)
    End Function

    Private Shared Function Control(Of T)(ByVal form As Form, ByVal name As String) As T
        Return DirectCast(FilterType.GetProperty(name).GetValue(form), T)
    End Function

    Private Shared Function CallPrivate(ByVal form As Form, ByVal name As String, ParamArray args As Object()) As Object
        Return FilterType.GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, args)
    End Function

    ' With "Selected Items Only" on, the template tab lists only the report's selected templates,
    ' each checked, and under them the template columns the report has checked; no error is shown.
    <Fact>
    Public Sub SelectedItemsOnlyListsTheReportsTemplatesAndFields()
        Dim report As New ZALRONIXReport()
        report.Templates.Add(7, "HISTORY", "medical_records")
        Dim template = report.Templates.Add(4, "VITALS", "medical_records")
        template.Selected = True
        template.Tables.Add(4, "VITALS_", True).Columns.Add("VITALS_", "BP", ZALRONIXColumn.FieldType.Text_Field, 0, True)
        Dim current = MainType.GetField("gcReport")
        Dim before = current.GetValue(Nothing)
        current.SetValue(Nothing, report)

        Dim seen As New List(Of String)
        Dim lists As List(Of String)
        Try
            lists = UiDriver.Run(
                Function()
                    Using form = NewFilterForm()
                        CallPrivate(form, "SelectedItemsOnly")
                        Dim templates = Control(Of ListView)(form, "lstTemplate")
                        Dim fields = Control(Of ListView)(form, "lstReportFields")
                        Return templates.Items.Cast(Of ListViewItem).Select(Function(i) i.Name & ":" & i.Checked).Concat(
                               fields.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.Checked)).ToList()
                    End Using
                End Function,
                Sub(form As Form)
                    seen.Add(form.GetType().Name)
                    form.Close()
                End Sub)
        Finally
            current.SetValue(Nothing, before)
        End Try

        Assert.Empty(seen)
        Assert.Equal({"K4:True", "VITALS.BP:True"}, lists)
    End Sub

    ' Unchecking a template takes its own fields off the list, and only those: template 4's
    ' fields go, template 42's stay.
    <Fact>
    Public Sub UncheckingATemplateKeepsAnotherTemplatesFields()
        Dim left = UiDriver.Run(
            Function()
                Using form = NewFilterForm()
                    Dim fields = Control(Of ListView)(form, "lstReportFields")
                    fields.Items.Add("K4.VITALS_.BP.text.0.medical_records", "VITALS_.BP", "")
                    fields.Items.Add("K42.HISTORY_.SMOKER.text.1.medical_records", "HISTORY_.SMOKER", "")
                    CallPrivate(form, "LoadTableFields", New ListViewItem("VITALS") With {.Name = "K4", .Checked = False})
                    Return fields.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToList()
                End Using
            End Function,
            Sub(form As Form) form.Close())

        Assert.Equal({"HISTORY_.SMOKER"}, left)
    End Sub

    ' A stored procedure column's date filter is picked by the label the grid shows and saved as
    ' the filter code: "On or After" is 5 and "On or Before" is 6.
    <Fact>
    Public Sub PickedDateFilterLabelIsSavedAsItsCode()
        Dim codes = UiDriver.Run(
            Function()
                Using form = NewFilterForm()
                    Return {"On or After", "On or Before"}.Select(Function(label) CInt(CallPrivate(form, "ConvertFieldFilterValueToInteger", label, ZALRONIXColumn.FieldType.Date_Field))).ToList()
                End Using
            End Function,
            Sub(form As Form) form.Close())

        Assert.Equal({5, 6}, codes)
    End Sub

    ' An allergy tab with no tab SQL and two stored keys: the allergy list shows both keys'
    ' descriptions, the last stored first.
    <Fact>
    Public Sub AllergyListShowsTheTabsStoredKeys()
        Dim report As New ZALRONIXReport()
        report.SyncGlobalReport()
        report.Tabs("Allergy").PKs.Add(New NGEMRCPK() With {.PKDescription = "Penicillin"})
        report.Tabs("Allergy").PKs.Add(New NGEMRCPK() With {.PKDescription = "Latex"})
        Dim current = MainType.GetField("gcReport")
        Dim before = current.GetValue(Nothing)
        current.SetValue(Nothing, report)

        Dim listed As List(Of String)
        Try
            listed = UiDriver.Run(
                Function()
                    Using form = NewFilterForm()
                        FilterType.GetMethod("LoadAllergyCombo").Invoke(form, New Object() {False})
                        Return Control(Of ComboBox)(form, "cboAllergy").Items.Cast(Of Object).Select(Function(i) CStr(i)).ToList()
                    End Using
                End Function,
                Sub(form As Form) form.Close())
        Finally
            current.SetValue(Nothing, before)
        End Try

        Assert.Equal({"Latex", "Penicillin"}, listed)
    End Sub

End Class
