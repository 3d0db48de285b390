' Copies one file over another through the Win32 CopyFileEx call and reports the outcome as a
' CopyFileEnum value. A caller may first set Progress, AllowCancel and BreakFlag. CopyFile then
' hands off to CopyFileWithCallback, which checks that the target can be opened, clears its
' attributes and starts the copy. When a progress object has been assigned, CopyFileEx calls
' CopyProgressCallback as data is copied; the callback moves a ProgressBar, may let window
' messages run, and stops the copy once BreakFlag is set. After the copy, BreakFlag is read again
' to tell an abort from a plain failure.
Imports System.Runtime.InteropServices


''' <summary>
''' Outcome codes from CopyFile and CopyFileWithCallback; InUse means the target could not be opened
''' before the copy began.
''' </summary>
Public Enum CopyFileEnum
    ngCopyFileSuccess = 0
    ngCopyFileFailure = 1
    ngCopyFileAbort = 2
    ngCopyFileInUse = 3
End Enum

''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'Class Name:      ZENREROCopyFile.cls
'
' Description:	   Encapsulates functinality to copy a file from source to destination
'                  and provides functionality to track progress status and cancel the
'                  copy if required. This class uses Win32 API to copy file. Progress
'                  status can be displayed to the user by setting the Progress property.
'
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
Public Class ZENREROCopyFile
    ''' <summary>
    ''' Return values a progress routine gives CopyFileEx; the callback here returns only CONTINUE
    ''' or STOP.
    ''' </summary>
    Private Const PROGRESS_CONTINUE = 0
    Private Const PROGRESS_CANCEL = 1
    Private Const PROGRESS_STOP = 2
    Private Const PROGRESS_QUIET = 3
    ''' <summary>
    ''' Values of lCallbackReason: a stream switch comes before each stream's data, and chunk
    ''' finished comes after each block is written.
    ''' </summary>
    Private Const CALLBACK_CHUNK_FINISHED = &H0
    Private Const CALLBACK_STREAM_SWITCH = &H1
    Private Const COPY_FILE_FAIL_IF_EXISTS = &H1
    Private Const COPY_FILE_RESTARTABLE = &H2
    Private Const COPY_FILE_OPEN_SOURCE_FOR_WRITE = &H4

    ''' <summary>
    ''' Late-bound progress target; its Value is set only when its type name is ProgressBar.
    ''' </summary>
    Public goProgress As Object
    Public gbShowProgress As Boolean
    Public gbAllowCancel As Boolean
    ''' <summary>
    ''' Read by the callback after every chunk and again after the copy; setting it while a copy
    ''' runs stops the copy and yields ngCopyFileAbort.
    ''' </summary>
    Public gbBreakFlag As Boolean
    Private mlCancelCopy As Integer

    ''' <summary>
    ''' Overload taking IntPtr, used to pass a null progress routine when no progress is wanted.
    ''' </summary>
    Private Declare Auto Function CopyFileEx Lib "kernel32.dll" Alias "CopyFileEx" ( _
              ByVal lpExistingFileName As String, _
              ByVal lpNewFileName As String, _
              ByVal lpProgressRoutine As IntPtr, _
              ByVal lpData As IntPtr, ByVal lpBool As IntPtr, _
              ByVal dwCopyFlags As Integer) As Integer

    ''' <summary>
    ''' Overload taking the delegate, so AddressOf CopyProgressCallback can be passed to CopyFileEx
    ''' as a function pointer.
    ''' </summary>
    Private Declare Auto Function CopyFileEx Lib "kernel32.dll" Alias "CopyFileEx" ( _
              ByVal lpExistingFileName As String, _
              ByVal lpNewFileName As String, _
              ByVal lpProgressRoutine As CopyProgressCallbackDelegate, _
              ByVal lpData As IntPtr, ByVal lpBool As IntPtr, _
              ByVal dwCopyFlags As Integer) As Integer

    Private Declare Function SetFileAttributes Lib "kernel32" Alias "SetFileAttributesA" ( _
              ByVal lpFileName As String, _
              ByVal dwFileAttributes As Integer) As Integer

    ' Represents the method that handles copy progress events.
    Public Delegate Function CopyProgressCallbackDelegate( _
                     ByVal cTotalFileSize As Long, _
                     ByVal cTotalBytesTransferred As Long, _
                     ByVal cStreamSize As Long, _
                     ByVal cStreamBytesTransferred As Long, _
                     ByVal lStreamNumber As Int32, _
                     ByVal lCallbackReason As Int32, _
                     ByVal lSourceFile As Int32, _
                     ByVal lDestinationFile As Int32, _
                     ByRef lpData As Int32) As Int32

    Public Function CopyFile(ByVal sSource As String, ByVal sDestination As String) As CopyFileEnum
        Return CopyFileWithCallback(sSource, sDestination)
    End Function

    WriteOnly Property Progress() As Object
        Set(ByVal Value As Object)
            goProgress = Value
            ' Assigning any object turns progress reporting on, and no member turns it off again.
            gbShowProgress = True
        End Set
    End Property

    WriteOnly Property AllowCancel() As Boolean
        Set(ByVal Value As Boolean)
            gbAllowCancel = Value
        End Set
    End Property

    WriteOnly Property BreakFlag() As Boolean
        Set(ByVal Value As Boolean)
            gbBreakFlag = Value
        End Set
    End Property

    Public Sub New()
        '.............................................................................
        ' Initialize class variables
        '.............................................................................
        gbShowProgress = False
        gbAllowCancel = False
        gbBreakFlag = False
    End Sub

    Public Function CopyProgressCallback( _
                     ByVal cTotalFileSize As Long, _
                     ByVal cTotalBytesTransferred As Long, _
                     ByVal cStreamSize As Long, _
                     ByVal cStreamBytesTransferred As Long, _
                     ByVal lStreamNumber As Int32, _
                     ByVal lCallbackReason As Int32, _
                     ByVal lSourceFile As Int32, _
                     ByVal lDestinationFile As Int32, _
                     ByRef lpData As Int32) As Int32
        ' Neither case matches any other reason, so the function then returns 0, which equals
        ' PROGRESS_CONTINUE.
        Select Case lCallbackReason
            'Called when reaching a "chunk" boundary
            'This can be used for progress meter implementation
            Case CALLBACK_CHUNK_FINISHED
                Select Case Trim(UCase(TypeName(goProgress)))
                    Case "PROGRESSBAR"
                        ' The percent is bytes copied over total, scaled to 100; for example
                        ' 5,000,000 of 20,000,000 bytes gives 25.
                        goProgress.Value = CShort(cTotalBytesTransferred * 100 / cTotalFileSize)
                End Select
                If gbAllowCancel Then
                    ' Lets pending window messages run during the blocking copy, so an event
                    ' handler can set BreakFlag before the next chunk.
                    System.Windows.Forms.Application.DoEvents()
                End If
                If gbBreakFlag Then
                    CopyProgressCallback = PROGRESS_STOP
                Else
                    CopyProgressCallback = PROGRESS_CONTINUE
                End If
            Case CALLBACK_STREAM_SWITCH
                Select Case Trim(UCase(TypeName(goProgress)))
                    Case "PROGRESSBAR"
                        ' Resets the bar at the start of each stream.
                        goProgress.Value = 0
                End Select
                CopyProgressCallback = PROGRESS_CONTINUE
        End Select
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Method:      CopyFileWithCallback
    '
    'Description: Implements file copy functionality using a WINAPI call.
    '             Version using a .Net project for the callback function
    '
    'Parameters:  ByVal sSourceFile As String
    '              The source file
    '             ByVal sTargetFile As String
    '              The target file
    'Returns      ngCopyFileSuccess
    '             ngCopyFileFailure
    '             ngCopyFileAbort
    '             ngCopyFileInUse
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Function CopyFileWithCallback(ByVal sSourceFile As String, ByVal sTargetFile As String) As CopyFileEnum
        Dim hFile As Integer
        Dim retVal As Short
        Dim retVal2 As Integer
        Try
            'Check to see if File is in use
            hFile = FreeFile()
            ' Opening the target for read and write raises IOException when another process holds
            ' it; Binary mode creates the target if it is missing, and CopyFileEx then overwrites
            ' it.
            FileOpen(hFile, sTargetFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.Default, -1)
        Catch ex As System.IO.IOException
            Return CopyFileEnum.ngCopyFileInUse
        Finally
            FileClose(hFile)
        End Try

        If gbShowProgress Then
            ' Clears the target's attributes so that an existing read-only target does not block
            ' the overwrite; the result is not checked.
            retVal2 = SetFileAttributes(sTargetFile, vbNormal)
            retVal = CopyFileEx(sSourceFile, sTargetFile, AddressOf CopyProgressCallback, IntPtr.Zero, New IntPtr(Me.mlCancelCopy), COPY_FILE_RESTARTABLE)
        Else
            Dim lRet As Integer '   no progress will be shown
            lRet = 0
            retVal2 = SetFileAttributes(sTargetFile, vbNormal)
            retVal = CopyFileEx(sSourceFile, sTargetFile, IntPtr.Zero, IntPtr.Zero, New IntPtr(Me.mlCancelCopy), COPY_FILE_RESTARTABLE)
        End If

        ' The CopyFileEx result is first stored in a Short, and only the value 1 counts as
        ' success.
        If retVal = 1 Then
            Return CopyFileEnum.ngCopyFileSuccess
        ElseIf gbBreakFlag Then
            Return CopyFileEnum.ngCopyFileAbort
        Else
            Return CopyFileEnum.ngCopyFileFailure
        End If
    End Function
End Class
