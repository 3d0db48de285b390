Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Module modX12Converter
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' This module acts as a place to store module level variables as well as routines  '
    '   that are shared amongst the other code modules.											 '
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public gbSaveXMLToHardDrive As Boolean
    Public gcMisc As MITAREXMisc
    ''' <summary>
    ''' Every lookup below calls gcODBC without a check, so an MITAREXConverter must be constructed
    ''' first; while gcODBC is Nothing each call throws a NullReferenceException.
    ''' </summary>
    Public gcODBC As NGEPMCDB


    Public Function fGetDateTimeQualifier(ByRef sTempDateTimeQualifier As String) As String
        fGetDateTimeQualifier = gcODBC.DBGetCodeFileDesc("ct_elig_ref_date_time_qual", sTempDateTimeQualifier, 0, Nothing)
    End Function
    ''' <summary>
    ''' Joins first, middle and last name with single spaces and skips empty parts. First "", middle
    ''' "B", last "Lee" gives "B Lee"; first "Ann", last "" gives "Ann", because the final Trim
    ''' drops the trailing space.
    ''' </summary>
    Public Function fMakeFullName(ByRef sLastName As String, ByRef sMiddleName As String, ByRef sFirstName As String) As String
        ' Created INC0007544 - Misunderstanding naming convention across products 
        Dim sOutputName As String
        sOutputName = ""
        ' The parameters are ByRef, so the caller's variables are left trimmed.
        sLastName = Trim(sLastName)
        sFirstName = Trim(sFirstName)
        sMiddleName = Trim(sMiddleName)
        If Not (len(sFirstName) = 0) And len(sMiddleName) > 0 Then
            sOutputName = sFirstName & " " & sMiddleName & " " & sLastName
        ElseIf Not (len(sFirstName) = 0) And len(sMiddleName) = 0 Then
            sOutputName = sFirstName & " " & sLastName
        ElseIf len(sFirstName) = 0 And len(sMiddleName) = 0 Then
            sOutputName = sLastName
        ElseIf len(sFirstName) = 0 And len(sMiddleName) > 0 Then
            sOutputName = sMiddleName & " " & sLastName
        End If
        fMakeFullName = sOutputName.Trim
    End Function
    Public Function TranslateServiceIdQualifier(ByRef sCode As String) As String
        ' Included
        '             INC0029993 - Payer and subscriber ID vendor translations need to be consistent across products
        TranslateServiceIdQualifier = gcODBC.DBGetCodeFileDesc("ct_elig_ref_ps_id_qual", sCode, 0, Nothing)
    End Function
    Public Function TranslateClaimStatusCode(ByVal sCode As String) As String
        TranslateClaimStatusCode = gcODBC.DBGetCodeFileDesc("ct_claim_status_code", sCode, 0, Nothing)
    End Function
    Public Function TranslateClaimStatusCategoryCode(ByVal sCode As String) As String
        TranslateClaimStatusCategoryCode = gcODBC.DBGetCodeFileDesc("ct_claim_status_cat_code", sCode, 0, Nothing)
    End Function
    Public Function TranslateRelationship(ByRef sRelationship As String) As String
        'Included
        '             INC0045265 - Subscriber Relationship code translations on EPM are not resolving on outbound MPI 837 interfaces
        TranslateRelationship = gcODBC.DBGetCodeFileDesc("ct_TranslateRelationship", sRelationship, 0, Nothing)
    End Function
    Public Function TransalateBenefitEntityIdentificationType(ByRef sIdentificationType As String) As String
        TransalateBenefitEntityIdentificationType = gcODBC.DBGetCodeFileDesc("ct_elig_ref_id_code_qual", sIdentificationType, 0, Nothing)
    End Function
End Module
