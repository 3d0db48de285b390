' Turns parsed referral segments held on the class into three XML sections: subscriber, dependent
' and rejection details. Each method opens its own root with CreateRoot and then walks a shared
' collection: mcolViewReferral for the hierarchical levels "3" and "4", mcolRequestErrors for
' rejections. For each matching segment it writes flat records, then REF_LOOP and AAA_LOOP records
' with their details as child records. Code values are paired with text from lookup helpers such
' as GetRejectionCode and GetSuggestActionCode. Success and failure both end at the RERAISE_ERROR
' label, so mcMisc.ReRaiseError runs on every exit.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Misc.MITAREXMisc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Bbp.BbpSupport.BbpSupport
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.EventSettings

Partial Public Class MITAREXReferralXML5010
    Inherits NGEPMBase

    ''' <summary>
    ''' Writes one set of subscriber records for each segment in mcolViewReferral whose
    ''' HierarchicalLevel is "3". If no segment matches, only the SUBSCRIBER_INFORMATION root is
    ''' written and the function still returns True.
    ''' </summary>
    Private Function GetSubscriberInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
        Dim mcseg As MITAREXEntitySegments
        Dim X As Short
        Dim FullName As String = String.Empty
        Dim sLineItem As String = String.Empty
        On Error GoTo ERROR_HANDLER

        ' The return value stays False unless the loop below finishes, so any error routed to
        ' ERROR_HANDLER makes the function report False.
        GetSubscriberInformationXML = False

        objXML.CreateRoot("SUBSCRIBER_INFORMATION")

        For Each mcseg In mcolViewReferral
            Select Case mcseg.HierarchicalLevel
                Case "3"
                    With mcseg
                        ' MakeFullName takes last, middle, then first name, which differs from the
                        ' order of the separate name records below.
                        FullName = MakeFullName(.Name, .MiddleName, .FirstName)

                        objXML.CreateRecord("FULL_NAME", FullName, 0)
                        objXML.CreateRecord("LAST_NAME", .Name, 0)
                        objXML.CreateRecord("FIRST_NAME", .FirstName, 0)
                        objXML.CreateRecord("MIDDLE_NAME", .MiddleName, 0)

                        objXML.CreateRecord("ID_QUALIFIER", .IdentificationCodeQualifier, 0)
                        objXML.CreateRecord("ID_DEFINITION", .IdentificationCodeDefinition, 0)
                        objXML.CreateRecord("ID_CODE", .IdentificationCode, 0)
                        objXML.CreateRecord("DOB", .DateOfBirth, 0)
                        objXML.CreateRecord("GENDER", .Gender, 0)

                        ' The subscriber section has a RELATIONSHIP record only when
                        ' mbSubscriberIsPatient is set; otherwise that record is left out.
                        If mbSubscriberIsPatient Then
                            objXML.CreateRecord("RELATIONSHIP", "SELF", 0)
                        End If

                        objXML.CreateRecord("address1", .Address1, 0)
                        objXML.CreateRecord("address2", .Address2, 0)
                        objXML.CreateRecord("city", .City, 0)
                        objXML.CreateRecord("state", .State, 0)
                        objXML.CreateRecord("zip", .Zip, 0)

                        ' CurrentRef selects which REF entry the Reference* properties return, so
                        ' it must be set before those properties are read.
                        For X = 0 To mcseg.REF_Count - 1
                            mcseg.CurrentRef = X
                            ' The parent record holds a single space as its value; the qualifier,
                            ' identification, description and display text follow it as child
                            ' records.
                            objXML.CreateRecord("REF_LOOP", " ", 0)
                            objXML.CreateRecordChild("QUALIFIER", mcseg.ReferenceQualifier)
                            objXML.CreateRecordChild("IDENTIFICATION", mcseg.ReferenceIdentification)
                            objXML.CreateRecordChild("DESCRIPTION", mcseg.ReferenceDescription)

                            ' For example, if GetAdditionalIdentificationType returns "T" and the
                            ' identification is "123", the display text starts as "T: 123".
                            sLineItem = GetAdditionalIdentificationType(mcseg.ReferenceQualifier) & ": " &
                                        mcseg.ReferenceIdentification

                            ' The description is appended only when it is non-empty, giving "T:
                            ' 123   DESC: ABC" when the description is "ABC".
                            If Len(mcseg.ReferenceDescription) <> 0 Then
                                sLineItem = sLineItem & "   DESC: " & mcseg.ReferenceDescription
                            End If
                            objXML.CreateRecordChild("DISPLAY", sLineItem)
                        Next X
                        ' AAA entries are read by index through the default property and the
                        ' indexed code properties rather than through a current-position property.
                        ' Each index yields one AAA_LOOP record.
                        For X = 0 To mcseg.AAA_Count - 1
                            objXML.CreateRecord("AAA_LOOP", " ", 0)

                            ' mcseg(X) uses the segment's default indexed property for the
                            ' valid-request indicator of AAA entry X.
                            objXML.CreateRecordChild("Valid_Request_Indicator", CStr(mcseg(X)))
                            objXML.CreateRecordChild("Rejection_Definition_ID", CStr(mcseg.RejectReasonCode(X))) 'Rejection Code
                            objXML.CreateRecordChild("Rejection_Definition_ID_Def", GetRejectionCode(CStr(mcseg.RejectReasonCode(X)))) 'Rejection Code Desription
                            objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code", CStr(mcseg.SuggestedFollowUpActionCode(X)))
                            objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(CStr(mcseg.SuggestedFollowUpActionCode(X)))) 'Suggestced action code description
                        Next
                    End With
            End Select
        Next
        GetSubscriberInformationXML = True

' The success path also falls through this label, so ReRaiseError runs after a normal finish as
' well as after an error.
RERAISE_ERROR:
        mcMisc.ReRaiseError()
        Exit Function

ERROR_HANDLER:
        ' Logs the error with the runtime class name and this method's name, then jumps back to
        ' the shared exit above.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetSubscriberInformationXML")
        GoTo RERAISE_ERROR
    End Function

    ''' <summary>
    ''' Same layout as the subscriber section, but for segments at HierarchicalLevel "4", and with
    ''' the AAA loops written before the REF loops.
    ''' </summary>
    Private Function GetDependentInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
        Dim mcseg As MITAREXEntitySegments
        Dim X As Short
        Dim FullName As String = String.Empty
        Dim sLineItem As String = String.Empty
        On Error GoTo ERROR_HANDLER

        GetDependentInformationXML = False

        objXML.CreateRoot("DEPENDENT_INFORMATION")

        For Each mcseg In mcolViewReferral
            Select Case mcseg.HierarchicalLevel
                Case "4"
                    With mcseg
                        FullName = MakeFullName(.Name, .MiddleName, .FirstName)

                        objXML.CreateRecord("FULL_NAME", FullName, 0)
                        objXML.CreateRecord("LAST_NAME", .Name, 0)
                        objXML.CreateRecord("FIRST_NAME", .FirstName, 0)
                        objXML.CreateRecord("MIDDLE_NAME", .MiddleName, 0)

                        objXML.CreateRecord("ID_QUALIFIER", .IdentificationCodeQualifier, 0)
                        objXML.CreateRecord("ID_DEFINITION", .IdentificationCodeDefinition, 0)
                        objXML.CreateRecord("ID_CODE", .IdentificationCode, 0)
                        objXML.CreateRecord("DOB", .DateOfBirth, 0)
                        objXML.CreateRecord("GENDER", .Gender, 0)
                        ' A dependent always gets a RELATIONSHIP record, with its text taken from
                        ' GetRelationship for the segment's Relation code.
                        objXML.CreateRecord("RELATIONSHIP", GetRelationship(.Relation), 0)
                        objXML.CreateRecord("address1", .Address1, 0)
                        objXML.CreateRecord("address2", .Address2, 0)
                        objXML.CreateRecord("city", .City, 0)
                        objXML.CreateRecord("state", .State, 0)
                        objXML.CreateRecord("zip", .Zip, 0)

                        ' Within each dependent, AAA records come before REF records, which is the
                        ' reverse of the subscriber section.
                        For X = 0 To mcseg.AAA_Count - 1
                            objXML.CreateRecord("AAA_LOOP", " ", 0)

                            objXML.CreateRecordChild("Valid_Request_Indicator", CStr(mcseg(X)))
                            objXML.CreateRecordChild("Rejection_Definition_ID", CStr(mcseg.RejectReasonCode(X))) 'Rejection Code
                            objXML.CreateRecordChild("Rejection_Definition_ID_Def", GetRejectionCode(CStr(mcseg.RejectReasonCode(X)))) 'Rejection Code Desription
                            objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code", CStr(mcseg.SuggestedFollowUpActionCode(X)))
                            objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(CStr(mcseg.SuggestedFollowUpActionCode(X)))) 'Suggestced action code description
                        Next

                        For X = 0 To mcseg.REF_Count - 1
                            mcseg.CurrentRef = X
                            objXML.CreateRecord("REF_LOOP", " ", 0)
                            objXML.CreateRecordChild("QUALIFIER", mcseg.ReferenceQualifier)
                            objXML.CreateRecordChild("IDENTIFICATION", mcseg.ReferenceIdentification)
                            objXML.CreateRecordChild("DESCRIPTION", mcseg.ReferenceDescription)

                            sLineItem = GetAdditionalIdentificationType(mcseg.ReferenceQualifier) & ": " &
                                        mcseg.ReferenceIdentification

                            If Len(mcseg.ReferenceDescription) <> 0 Then
                                sLineItem = sLineItem & "   DESC: " & mcseg.ReferenceDescription
                            End If
                            objXML.CreateRecordChild("DISPLAY", sLineItem)
                        Next X
                    End With
            End Select
        Next
        GetDependentInformationXML = True

RERAISE_ERROR:
        mcMisc.ReRaiseError()
        Exit Function

ERROR_HANDLER:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetDependentInformationXML")
        GoTo RERAISE_ERROR
    End Function

    ''' <summary>
    ''' Writes one AAA_LOOP record for each AAA entry of each segment in mcolRequestErrors.
    ''' </summary>
    Private Function GetRejectionInformationXML(ByRef lError As Integer, ByRef objXML As XMLFile) As Boolean
        On Error GoTo ERROR_HANDLER
        Dim mcseg As MITAREXEntitySegments
        Dim X As Integer

        ' When mcolRequestErrors is Nothing, no REJECTION_INFORMATION root is created and the
        ' function returns True with nothing written.
        If Not mcolRequestErrors Is Nothing Then
            objXML.CreateRoot("REJECTION_INFORMATION")

            For Each mcseg In mcolRequestErrors
                For X = 0 To mcseg.AAA_Count - 1
                    objXML.CreateRecord("AAA_LOOP", " ", 0)
                    ' LEVEL_NAME records which level an error belongs to, because this collection
                    ' is not filtered by hierarchical level.
                    objXML.CreateRecordChild("LEVEL_NAME", CStr(mcseg.LevelName))
                    objXML.CreateRecordChild("Valid_Request_Indicator", CStr(mcseg(X)))
                    objXML.CreateRecordChild("Rejection_Definition_ID", CStr(mcseg.RejectReasonCode(X))) 'Rejection Code
                    objXML.CreateRecordChild("Rejection_Definition_ID_Def", GetRejectionCode(CStr(mcseg.RejectReasonCode(X)))) 'Rejection Code Desription
                    objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code", CStr(mcseg.SuggestedFollowUpActionCode(X)))
                    objXML.CreateRecordChild("Suggested_Follow_Up_Action_Code_Def", GetSuggestActionCode(CStr(mcseg.SuggestedFollowUpActionCode(X)))) 'Suggestced action code description
                    ' The flag is set only when at least one AAA entry exists. It is never cleared
                    ' here, so it stays True for later code once any rejection is written.
                    mbErrorProcessingRequest = True
                Next
            Next

            ' Releases the loop variable once the collection has been walked.
            mcseg = Nothing
        End If

        GetRejectionInformationXML = True

RERAISE_ERROR:
        mcMisc.ReRaiseError()
        Exit Function

ERROR_HANDLER:
        ' This handler sets False itself because, unlike the other two methods, this one never
        ' assigns False before its work starts.
        GetRejectionInformationXML = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetRejectionInformationXML")
        GoTo RERAISE_ERROR
    End Function

End Class
