' Decides which patient-pay link-tab mode applies from three module-level settings, with each tab
' type matching one exact pair of Y/N flags while the indicator is on.
Partial Module modEncounter

#Region "Added for Patient Responsibility"

    ''' <summary>
    ''' Both flags match only an exact "Y" or "N"; the initial empty string matches no case.
    ''' </summary>
    Private sReqFinInfoLinkTab As String = String.Empty
    Private sReqEligBnfInfoLinkTab As String = String.Empty
    Private sAdvPatientRespCodeInd As Boolean = False

    ''' <summary>
    ''' A failed test falls out of the Select to the Boolean default False, so one flag pair enables
    ''' at most one tab type; Y with N selects only the first.
    ''' </summary>
    Private Function PracticePrefValue(ByVal type As PracticePrefs) As Boolean
        Try
            Select Case type
                Case PracticePrefs.mmPatientPayTabFinInfoLinkTab
                    If sAdvPatientRespCodeInd Then
                        If sReqFinInfoLinkTab = "Y" AndAlso sReqEligBnfInfoLinkTab = "N" Then
                            Return True
                        End If
                    End If
                Case PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab
                    If sAdvPatientRespCodeInd Then
                        If sReqFinInfoLinkTab = "N" AndAlso sReqEligBnfInfoLinkTab = "Y" Then
                            Return True
                        End If
                    End If
                Case PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab
                    If sAdvPatientRespCodeInd Then
                        If sReqEligBnfInfoLinkTab = "Y" AndAlso sReqFinInfoLinkTab = "Y" Then
                            Return True
                        End If
                    End If
                Case Else
                    Return False
            End Select

        Catch ex As Exception

            Return False
        End Try

    End Function
#End Region

End Module
