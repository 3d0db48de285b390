Imports GalraNo.Epm.Components.UI

' WinForms: run under xvfb-run -a. One entry form holds the EPM controls; each test types into
' one of them as a user would (text in, focus moved on) and reads back what the control keeps.
Public Class EntryFormTests
    Implements IDisposable

    Private ReadOnly mfrm As New Form With {.Name = "frmEntry"}
    Private ReadOnly mdtcDOB As New MITAREXDateCombo With {.Name = "dtcDOB"}
    Private ReadOnly mtxtCopay As New MITAREXMaskedCurrencyBoxEx With {.Name = "txtCopay"}
    Private ReadOnly mcboState As New MITAREXComboEx With {.Name = "cboState"}
    Private ReadOnly msprCharges As New MITAREXSpread With {.Name = "sprCharges"}
    Private ReadOnly mtxtNext As New TextBox With {.Name = "txtNext"}

    Public Sub New()
        ' Mono asks CUPS for the printers once a process first prints: the local printer's server is named before.
        Environment.SetEnvironmentVariable("CUPS_SERVER", "127.0.0.1:6310")
        mdtcDOB.SetBounds(10, 10, 120, 21)
        mtxtCopay.SetBounds(10, 40, 120, 21)
        mcboState.SetBounds(10, 70, 200, 21)
        msprCharges.SetBounds(10, 100, 300, 150)
        mtxtNext.SetBounds(10, 260, 120, 21)
        mfrm.Controls.AddRange(New Control() {mdtcDOB, mtxtCopay, mcboState, msprCharges, mtxtNext})
        mfrm.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mfrm.Dispose()
    End Sub

    ''' <summary>Focus leaves the control the way a Tab would: the next control becomes active.</summary>
    Private Sub MoveOn()
        mfrm.ActiveControl = mtxtNext
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub DateTypedIntoTheDateComboBecomesItsContextDate()
        Dim oChanged As MITAREXDateCombo.ContextDateChangeArgs = Nothing
        AddHandler mdtcDOB.ContextDateChange, Sub(s, e) oChanged = e
        Dim mtxtDate As MaskedTextBox = mdtcDOB.Controls.OfType(Of MaskedTextBox)().Single()

        mfrm.ActiveControl = mdtcDOB
        mtxtDate.Text = "03152021"
        MoveOn()

        Assert.Equal(New Date(2021, 3, 15), mdtcDOB.ContextDate)
        Assert.NotNull(oChanged)
        Assert.Equal(New Date(2021, 3, 15), oChanged.newDate)
        Assert.Equal("03152021", mdtcDOB.RawData)
    End Sub

    <Fact>
    Public Sub AmountTypedIntoTheCurrencyBoxIsKeptAndShownAsMoney()
        mfrm.ActiveControl = mtxtCopay
        Assert.Equal("$0.00", mtxtCopay.Text)
        mtxtCopay.Text = "1234.5"
        MoveOn()

        Assert.Equal("$1,234.50", mtxtCopay.Text)
        Assert.Equal(1234.5, CDbl(mtxtCopay.RawData))
        Assert.Equal(1234.5, mtxtCopay.Value)
    End Sub

    <Fact>
    Public Sub SecondDecimalPointIsRefusedInTheCurrencyBox()
        mfrm.ActiveControl = mtxtCopay
        mtxtCopay.Text = ".50"
        ' The caret goes back to the start, just before the point, with nothing selected.
        mtxtCopay.DeselectAll()

        Dim oKeyDown As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim oKeyPress As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim ePress As New KeyPressEventArgs("."c)
        oKeyDown.Invoke(mtxtCopay, {New KeyEventArgs(Keys.OemPeriod)})
        oKeyPress.Invoke(mtxtCopay, {ePress})

        Assert.True(ePress.Handled)
    End Sub

    <Fact>
    Public Sub LargeAmountTypedIntoTheDoubleBoxIsKept()
        Dim txtCharge As New MITAREXMaskedDoubleBoxEx With {.Name = "txtCharge"}
        txtCharge.SetBounds(140, 40, 120, 21)
        mfrm.Controls.Add(txtCharge)

        mfrm.ActiveControl = txtCharge
        txtCharge.Text = "3000000000.00"
        MoveOn()

        Assert.Equal("3000000000.00", txtCharge.Text)
        Assert.Equal("3000000000.00", txtCharge.RawData)
    End Sub

    <Fact>
    Public Sub ComboFilledWithItemsSelectsTheItemItsTextNames()
        Dim iChanges As Integer = 0
        AddHandler mcboState.Change, Sub(s, e) iChanges += 1
        For Each sState As String In {"Alabama", "Georgia", "Texas"}
            mcboState.AddItem(sState)
            mcboState.ItemData(mcboState.NewIndex) = 100 + mcboState.NewIndex
        Next

        mcboState.CtlText = "Georgia"

        Assert.Equal(3, mcboState.ListCount)
        Assert.Equal(1, mcboState.ListIndex)
        Assert.Equal("Georgia", mcboState.Text)
        Assert.Equal(101, CInt(mcboState.ItemData(mcboState.ListIndex)))
        Assert.Equal(1, iChanges)

        mcboState.ListIndex = 2
        Assert.Equal("Texas", mcboState.CtlText)
        Assert.Equal(2, mcboState.SelectedIndex)
    End Sub

    <Fact>
    Public Sub SpreadCellSetIsReadBack()
        msprCharges.MaxCols = 4
        msprCharges.MaxRows = 3
        msprCharges.SetText(2, 3, "99213")

        Dim vValue As Object = Nothing
        Assert.True(msprCharges.GetText(2, 3, vValue))
        Assert.Equal("99213", vValue)

        msprCharges.Col = 4
        msprCharges.Row = 1
        msprCharges.Text = "Office visit"
        msprCharges.Col = 2
        msprCharges.Row = 3
        Assert.Equal("99213", msprCharges.Text)
        msprCharges.Col = 4
        msprCharges.Row = 1
        Assert.Equal("Office visit", msprCharges.Text)
    End Sub

End Class
