Imports System.Threading

' Windows of different test classes must not be open at once: Mono's WinForms keeps one display connection.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a call that opens modal windows on its own STA thread and acts on each open window as a
''' person would: every 100 ms each visible form is handed to the step, which types, clicks or closes.
''' </summary>
Friend Module UiDriver

    Public Function Run(Of T)(ByVal [call] As Func(Of T), ByVal [step] As Action(Of Form), Optional ByVal timeoutMs As Integer = 30000) As T
        Dim result As T = Nothing
        Dim [error] As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                            Dim form As Form = f
                            If form.Visible AndAlso form.IsHandleCreated Then
                                form.BeginInvoke(CType(Sub()
                                                           If Not form.IsDisposed AndAlso form.Visible Then [step](form)
                                                       End Sub, MethodInvoker))
                            End If
                        Next
                    End Sub
                timer.Start()
                Try
                    result = [call]()
                Catch ex As Exception
                    [error] = ex
                Finally
                    timer.Stop()
                    timer.Dispose()
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        If Not thread.Join(timeoutMs) Then Throw New TimeoutException("The windows did not close in time.")
        If [error] IsNot Nothing Then Throw New Exception("The call failed: " & [error].Message, [error])
        Return result
    End Function

    Public Function Find(Of TControl As Control)(ByVal parent As Control, ByVal name As String) As TControl
        Dim found As Control() = parent.Controls.Find(name, True)
        Return If(found.Length > 0, CType(found(0), TControl), Nothing)
    End Function

End Module
