Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security

''' <summary>
''' Constants the business model's classes share: the base of their own error numbers, the
''' column formats they name by number or by short name, and the permissions a charge delete
''' checks.
''' </summary>
Public Module BusinessModelConstants
    ' Errors the business model raises itself are numbered from here.
    Public Const MMOBJECT_ERROR As Integer = vbObjectError + 512

    ' Column formats named by their TransTypeFormat number.
    Public Const mmTranskeyFrmtGroup13 As TransTypeFormat = TransTypeFormat.mmFormatDateChar8
    Public Const mmTranskeyFrmtGroup16 As TransTypeFormat = TransTypeFormat.mmFormatFullName
    Public Const mmTranskeyFrmtGroup42 As TransTypeFormat = TransTypeFormat.mmFormatDateTimeDateTime
    Public Const mmTranskeyFrmtGroup53 As TransTypeFormat = TransTypeFormat.mmFormatLongText

    ' Column formats of the charge loads.
    Public Const ttfDate As TransTypeFormat = TransTypeFormat.mmFormatDate
    Public Const ttfDateTime As TransTypeFormat = TransTypeFormat.MMFormatDateTime
    Public Const ttfNumber As TransTypeFormat = TransTypeFormat.mmFormatInt
    Public Const ttfDecimal As TransTypeFormat = TransTypeFormat.mmFormatFloat
    Public Const ttfBinary As TransTypeFormat = TransTypeFormat.mmFormatBinary
End Module

''' <summary>
''' Errors a charge's void and delete raise.
''' </summary>
Public Enum mmErrorRaise
    ZeroBalanceCharge = MMOBJECT_ERROR + 101
    NonDeletableCharge = MMOBJECT_ERROR + 102
    VoidedInsertFailure = MMOBJECT_ERROR + 103
    VoidedUpdateFailure = MMOBJECT_ERROR + 104
    VoidTransError = MMOBJECT_ERROR + 105
End Enum

''' <summary>
''' What "Is Physician Participating" answers (as MITAREXManagedCare's SQL return codes 9 and 8).
''' </summary>
Public Enum PhysParticipatingEnum
    NotParticipating = 8
    Participating = 9
End Enum

''' <summary>
''' The operations a procedure's delete checks before it voids, deletes or enters its charge.
''' </summary>
Public Enum BusinessModelPermissions
    EnterChargePossVoidCharge = PermPosOperation.ngVoidChargeSecure
    EnterChargePossDelete = PermPosOperation.ngDeleteChargeSecure
    EnterChargePossEnter = PermPosOperation.ngEnterChargeSecure
    VoidAndEnterChargeInit = PermPosOperation.ngMFVoidNEnterCharges
End Enum

''' <summary>
''' What a procedure's location change answers (MITAREXBizModel.ProcedureLocationChanged, 0 when
''' nothing changes): the new location's place of service has attribute 1 set, or not.
''' </summary>
Public Enum PlaceOfServiceFlag
    BizPOSAttIs1 = 1
    BizPOSAttistNot1 = 2
End Enum

''' <summary>
''' The answer of the database refresh calls: -1 is success.
''' </summary>
Public Enum LogTypeInfo
    ngDBSuccess = -1
End Enum

''' <summary>
''' The kind of a managed-care message added to a charge's list of errors (column 3).
''' </summary>
Public Enum ErrCodeMessageTypeEnum
    mmErrCodeMessageError = 1
    mmErrCodeMessageInformation = 2
    mmErrCodeMessageBillAttention = 3
End Enum
