''' <summary>
''' A ruled line on a form (200 Preferences, 094 PersonLookup): a plain control of the size the
''' designer gives it, filled with its BackColor, so a height of 1 draws a horizontal rule.
''' </summary>
Public Class MITAREXLine
    Inherits System.Windows.Forms.Label

    Public Sub New()
        MyBase.New()
        Me.AutoSize = False
        Me.TabStop = False
    End Sub

End Class
