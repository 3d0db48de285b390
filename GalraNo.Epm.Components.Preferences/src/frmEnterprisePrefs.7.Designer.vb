Partial Friend Class frmEnterprisePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Me._UDVendorMatchLabel_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_6.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_6.TabIndex = 155
        Me._UDVendorMatchLabel_6.Text = "User Defined 6"
        Me._UDVendorMatchLabel_5.AutoSize = True
        Me._UDVendorMatchLabel_5.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_5.Location = New System.Drawing.Point(15, 128)
        Me._UDVendorMatchLabel_5.Name = "_UDVendorMatchLabel_5"
        Me._UDVendorMatchLabel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_5.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_5.TabIndex = 154
        Me._UDVendorMatchLabel_5.Text = "User Defined 5"
        Me._UDVendorMatchLabel_4.AutoSize = True
        Me._UDVendorMatchLabel_4.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_4.Location = New System.Drawing.Point(15, 103)
        Me._UDVendorMatchLabel_4.Name = "_UDVendorMatchLabel_4"
        Me._UDVendorMatchLabel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_4.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_4.TabIndex = 153
        Me._UDVendorMatchLabel_4.Text = "User Defined 4"
        Me._UDVendorMatchLabel_3.AutoSize = True
        Me._UDVendorMatchLabel_3.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_3.Location = New System.Drawing.Point(15, 78)
        Me._UDVendorMatchLabel_3.Name = "_UDVendorMatchLabel_3"
        Me._UDVendorMatchLabel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_3.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_3.TabIndex = 152
        Me._UDVendorMatchLabel_3.Text = "User Defined 3"
        Me._UDVendorMatchLabel_2.AutoSize = True
        Me._UDVendorMatchLabel_2.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_2.Location = New System.Drawing.Point(15, 53)
        Me._UDVendorMatchLabel_2.Name = "_UDVendorMatchLabel_2"
        Me._UDVendorMatchLabel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_2.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_2.TabIndex = 151
        Me._UDVendorMatchLabel_2.Text = "User Defined 2"
        Me._UDVendorMatchLabel_1.AutoSize = True
        Me._UDVendorMatchLabel_1.BackColor = System.Drawing.SystemColors.Control
        Me._UDVendorMatchLabel_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._UDVendorMatchLabel_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._UDVendorMatchLabel_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._UDVendorMatchLabel_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._UDVendorMatchLabel_1.Location = New System.Drawing.Point(15, 28)
        Me._UDVendorMatchLabel_1.Name = "_UDVendorMatchLabel_1"
        Me._UDVendorMatchLabel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._UDVendorMatchLabel_1.Size = New System.Drawing.Size(78, 13)
        Me._UDVendorMatchLabel_1.TabIndex = 150
        Me._UDVendorMatchLabel_1.Text = "User Defined 1"

        Me.imgCheck.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgCheck.Location = New System.Drawing.Point(-282, 450)
        Me.imgCheck.Name = "imgCheck"
        Me.imgCheck.Size = New System.Drawing.Size(22, 20)
        Me.imgCheck.TabIndex = 67
        Me.imgCheck.TabStop = False
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(703, 533)
        Me.Controls.Add(tabEntity)
        Me.Controls.Add(cmdOk)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdWhoWhen)
        Me.Controls.Add(imgForm)
        Me.Controls.Add(imgCheck)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(263, 153)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEnterprisePrefs"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Enterprise Preferences"
        CType(Me.vsEntity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsEntity_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_0.ResumeLayout(False)
        Me._vsEntity_0.PerformLayout()
        CType(Me.txtNationalProviderId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBatchTransaction, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLockInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprCCProcessing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReasonCodeSub1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReasonCodeSub2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProvSub1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProvSub2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnImageSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocSub2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocSub1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLocationMstr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsEntity_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_1.ResumeLayout(False)
        CType(Me._vsEntity_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsEntity_5, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_5.ResumeLayout(False)
        Me.fraWatermarkOptions.ResumeLayout(False)
        Me.fraWatermarkOptions.PerformLayout()
        CType(Me.cboWatermarkOrientation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sspFontSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGenOptions.ResumeLayout(False)
        CType(Me.sspMaxResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnMaxOCRDocuments, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spnMaxDPI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImpersonate.ResumeLayout(False)
        Me.fraImpersonate.PerformLayout()
        Me.fraDocStorage.ResumeLayout(False)
        Me.fraDocStorage.PerformLayout()
        CType(Me.cmdDrill, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImage.ResumeLayout(False)
        Me.fraRemoteScanning.ResumeLayout(False)
        CType(Me.sspMaxScanningServices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdWhoWhen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgForm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCDReqAlways, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCDReqChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRequireUDS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblHelpText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLocMstr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblLogon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMaxDPI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblMaxScanningServices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblNWILabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblProvSub, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblStoredProc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.linHelpNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEAD.ResumeLayout(False)
        CType(Me.lstRHIOs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdDrillRHIOs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsEntity_6, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_6.ResumeLayout(False)
        Me._vsEntity_6.PerformLayout()
        CType(Me._vsEntity_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_3.ResumeLayout(False)
        Me._vsEntity_3.PerformLayout()
        CType(Me.sprInsuranceClientDef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sprClientDefined, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboClientDefinedLookup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsEntity_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_2.ResumeLayout(False)
        Me._vsEntity_2.PerformLayout()
        CType(Me.txtAppName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tabEntity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabEntity.ResumeLayout(False)
        CType(Me._vsEntity_7, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_7.ResumeLayout(False)
        Me._vsEntity_7.PerformLayout()
        CType(Me.txtUserDefinedPrice2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserDefinedPrice1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDefPricingRegionLib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboDefPricingRegionSelfPay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me._vsEntity_8, System.ComponentModel.ISupportInitialize).EndInit()
        Me._vsEntity_8.ResumeLayout(False)
        Me.grpVendorMatchLabels.ResumeLayout(False)
        Me.grpVendorMatchLabels.PerformLayout()
        CType(Me.txtUDVendorMatch10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUDVendorMatch1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgCheck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
