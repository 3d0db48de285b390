Partial Public Class MITAREXCharge

    ''' <summary>
    ''' With no name, returns True if any property differs from the checkpoint. With a name, only
    ''' that key is compared, and an unknown name raises the Collection error.
    ''' </summary>
    Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
        Dim sMsg As String

        Call BuildPropertyCollection(mcolCompareProperties)

        If Len(sProperty) = 0 Then
            ' Both collections are built with the same names, so a size difference means one was
            ' never filled. In silent mode this raises 30022; otherwise the user sees a message and
            ' Dirty returns False.
            If mcolCompareProperties.Count <> mcolProperties.Count Then
                sMsg = "Internal Error: Collections are not of equal size (" & TypeName(Me) & ".Dirty)." & vbNewLine & gcMisc.ErrorContactMsg
                gsErrorMessage &= vbNewLine & sMsg
                If gcMisc.SilentMode Then
                    Call Err.Raise(30022, TypeName(Me), ".Dirty")
                Else
                    Call gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                End If
            Else
                Dim s As Short
                For s = 1 To mcolProperties.Count
                    If mcolCompareProperties.Item(s).Value <> mcolProperties.Item(s).Value Then
                        Dirty = True
                        Exit For
                    End If
                Next s
            End If
        Else
            If mcolCompareProperties.Item(sProperty).Value <> mcolProperties.Item(sProperty).Value Then
                Dirty = True
            End If
        End If

    End Function

End Class
