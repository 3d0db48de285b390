' A text box that draws its own text while disabled, turns tab characters into spaces, and
' restores the caret and selection it had when focus last left. The Enter and Leave handlers share
' the two saved selection fields. The TextChanged handler sets a flag so it skips the change event
' raised by its own rewrite.
Imports System.Drawing
Imports System.Windows.Forms

Public Class TextBox
  Inherits System.Windows.Forms.TextBox
  Implements System.ComponentModel.ISupportInitialize

  Private mbDoingTextChanged As Boolean = False
  Private miSelIndex As Integer = 0
  Private miSelLength As Integer = 0

  Public Sub New()
    MyBase.New()
  End Sub

  Public Shadows Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
  End Sub

  Public Shadows Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
  End Sub

  Public Overloads Property Enabled() As Boolean
    Get
      Return MyBase.Enabled
    End Get
    Set(value As Boolean)
      MyBase.Enabled = value

      ' The style is switched only once a handle exists; before that, Enabled changes only the
      ' base property.
      If Me.IsHandleCreated Then
        Me.SetStyle(ControlStyles.UserPaint, (Not value))
      End If

      Me.Refresh()
    End Set
  End Property

  Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
    MyBase.OnPaint(e)

    ' Now paint a disabled look (if required).
    If Me.Visible AndAlso Not Me.Enabled Then
      e.Graphics.DrawString(Me.Text, Me.Font, Brushes.Black, 0, 0)
    End If
  End Sub

  ''' <summary>
  ''' Before the first Leave both saved values are 0, so the first entry puts the caret at the start
  ''' with nothing selected.
  ''' </summary>
  Private Sub TextBox_Enter(sender As Object, e As EventArgs) Handles Me.Enter
    Me.SelectionStart = miSelIndex
    Me.SelectionLength = miSelLength
  End Sub

  Private Sub TextBox_Leave(sender As Object, e As EventArgs) Handles Me.Leave
    miSelIndex = Me.SelectionStart
    miSelLength = Me.SelectionLength
  End Sub

  Private Sub TextBox_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged

    ' Assigning Me.Text below raises TextChanged again, and this check ends that nested call at
    ' once, so "a<Tab>b" becomes "a b" in a single pass.
    If mbDoingTextChanged = True Then
      Exit Sub
    End If

    Try

      mbDoingTextChanged = True
      ' Replace tabs with spaces -- something is causing tabs to show up in text fields 
      Me.Text = Me.Text.Replace(ControlChars.Tab, " ")
    Catch
      mbDoingTextChanged = False
    Finally
      mbDoingTextChanged = False
    End Try

  End Sub
End Class
