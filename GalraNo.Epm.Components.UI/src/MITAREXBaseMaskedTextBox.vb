' A masked text box that paints its own text while disabled and turns any tab character in its
' text into a space. Setting Enabled through this class switches on user painting, so OnPaint can
' draw the mask's display string. The TextChanged handler sets a flag so it ignores the change
' event raised by its own rewrite.
Imports System.Windows.Forms

Public Class MITAREXBaseMaskedTextBox
  Inherits System.Windows.Forms.MaskedTextBox

  Private mbDoingTextChanged As Boolean = False

  Public Sub New()
    MyBase.New()
  End Sub

  Public Overloads Property Enabled() As Boolean
    Get
      Return MyBase.Enabled
    End Get
    Set(value As Boolean)
      MyBase.Enabled = value

      If Me.IsHandleCreated Then
        Me.SetStyle(System.Windows.Forms.ControlStyles.UserPaint, (Not value))
      End If

      Me.Refresh()
    End Set
  End Property

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    MyBase.OnPaint(e)

    ' Now paint a disabled look (if required).
    If Me.Visible AndAlso Not Me.Enabled Then
      Dim sText As String = Me.Text
      Try
        ' The provider's display string includes literals and prompt characters; if reading it
        ' throws, the plain Text is drawn instead.
        If Not MaskedTextProvider Is Nothing Then
          sText = MaskedTextProvider.ToDisplayString
        End If
      Catch ex As Exception
      End Try

      e.Graphics.DrawString(sText, Me.Font,
                System.Drawing.Brushes.Black, 0, 0)
    End If
  End Sub

  Private Sub MITAREXBaseMaskedTextBox_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
    If mbDoingTextChanged = True Then
      Exit Sub
    End If

    Try
      mbDoingTextChanged = True
      ' Replace tabs with spaces -- something is causing tabs to show up in text fields 
      Me.Text = Me.Text.Replace(ControlChars.Tab, " ")
    Catch
      mbDoingTextChanged = False
    End Try
    mbDoingTextChanged = False
  End Sub
End Class
