' Connects two zip-code helpers to the form: mcZip to the index 0 address controls and mcZip2 to
' the index 1 controls, each sharing the one Cancel button.
Option Strict Off
Option Explicit On

Imports System
Imports System.Linq
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ZipCode
Imports GalraNo.Epm.Components.App

Partial Friend Class frmAMPerson
	Inherits NGEPMBaseForm

    Private Sub InitZip()

        'Zipcode init.
        With mcZip
            .Zip = txtZip(0)
            .City = txtCity(0)
            .State = cboState.Item(0)
            .Country = cboCountry.Item(0)
            .County = cboCounty.Item(0)
            .NextFocus = txtContactPhone(0)
            .Cancel = cmdCancel
            ' The first address registers contact phones 0, 1, 2 and 4 for area codes, leaving
            ' phone 3 to the second address.
            .AddAreaCode(txtContactPhone(0))
            .AddAreaCode(txtContactPhone(1))
            .AddAreaCode(txtContactPhone(2))
            .AddAreaCode(txtContactPhone(4))
            .SetDefault()
            .TabIndexBlankZip = txtZip(0).TabIndex
            .MMInit()
        End With

        With mcZip2
            .Zip = txtZip(1)
            .City = txtCity(1)
            .State = cboState.Item(1)
            .Country = cboCountry.Item(1)
            .County = cboCounty.Item(1)
            ' Focus moves on to phone 3, the only phone registered to this second address.
            .NextFocus = txtContactPhone(3)
            .Cancel = cmdCancel
            .AddAreaCode(txtContactPhone(3))
            .SetDefault()
            ' Each helper takes its blank-zip tab index from its own zip box.
            .TabIndexBlankZip = txtZip(1).TabIndex
            .MMInit()
        End With

    End Sub

End Class
