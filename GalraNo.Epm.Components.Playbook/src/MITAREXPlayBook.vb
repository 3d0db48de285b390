' Acts as a late-bound message hub that keeps a list of registered objects and broadcasts numbered
' messages, through each object's MMProcessMessage, to every open form and every registered
' object. Registered entries are looked up by runtime type name and by their Tag. MMStatusInit
' must be called with the status-bar controls before MMStatusMsg shows anything. When EMRReport is
' True, the registry, broadcast and status-message methods return at once without doing anything;
' the properties and MMStatusInit still work.
Option Explicit On
Imports System.Windows.Forms

''' <summary>
''' The three GUIDs must stay identical to ClassId, InterfaceId and EventsId below, since the
''' attribute and the constants describe the same COM identity.
''' </summary>
<Microsoft.VisualBasic.ComClass("C23094C0-2368-440E-BD82-914395801B6B", "7CF856EF-7CB2-4183-BF0F-067390396F08", "23CE85E5-9F82-410C-B972-D5C8E7D14600")>
Public Class MITAREXPlayBook
    Public Const ClassId As String = "C23094C0-2368-440E-BD82-914395801B6B"
    Public Const InterfaceId As String = "7CF856EF-7CB2-4183-BF0F-067390396F08"
    Public Const EventsId As String = "23CE85E5-9F82-410C-B972-D5C8E7D14600"

    ''' <summary>
    ''' A 1-based VB Collection of registered objects. MMRegObject appends without checking, so the
    ''' same object or several of one type can appear more than once.
    ''' </summary>
    Private mcolRegdObjects As New Collection
    ''' <summary>
    ''' When still Nothing at the first MMPostMessage, this is filled with Application.OpenForms and
    ''' then indexed from 0, so any replacement assigned through MMForms must support Count and
    ''' 0-based indexing.
    ''' </summary>
    Private mcolForms As Object
    Private mctlPanel As Object 'status bar panel
    Private mctlVersion As Object 'status bar current version panel
    Private mctlPercent As Object 'status sbar progress percent label panel
    Private mcolCollection1 As Collection 'properies passed back from main form 
    Private mcolCollection2 As Collection 'table data passed back for speed
    Private msprSpread As Object 'spread on main form set in callee

    ''' <summary>
    ''' When True, every registry, broadcast and status-message method below returns before touching
    ''' any state.
    ''' </summary>
    Private mbEMRReport As Boolean
    ''' <summary>
    ''' ComVisible(False) keeps this and the next three properties off the COM interface generated
    ''' for the class, leaving them reachable only from .NET callers.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Collection1() As Collection
        Get
            Collection1 = mcolCollection1
        End Get
        Set(ByVal vnewvalue As Collection)
            mcolCollection1 = vnewvalue
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Collection2() As Collection
        Get
            Collection2 = mcolCollection2
        End Get
        Set(ByVal vnewvalue As Collection)
            mcolCollection2 = vnewvalue
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property SpreadControl() As Object
        Get
            SpreadControl = msprSpread
        End Get
        Set(ByVal vnewvalue As Object)
            msprSpread = vnewvalue
        End Set
    End Property
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property MMForms() As Object
        Get
            MMForms = mcolForms
        End Get
        Set(ByVal vnewvalue As Object)
            mcolForms = vnewvalue
        End Set
    End Property
    Public Property EMRReport() As Boolean
        Get
            EMRReport = mbEMRReport
        End Get
        Set(ByVal vnewvalue As Boolean)
            mbEMRReport = vnewvalue
        End Set
    End Property
#Region " Class routines "
    ''' <summary>
    ''' Returns True only when a registered frmRptDesigner or frmRptList has a Tag equal to sName,
    ''' and restores that form first if it is minimized. Returns False when nothing matches or in
    ''' EMR mode.
    ''' </summary>
    Public Function DLLFormLoaded(ByVal sName As String) As Boolean
        If mbEMRReport Then
            Return False
        End If

        Dim objForm As Object
        DLLFormLoaded = False
        For Each objForm In mcolRegdObjects
            ' AndAlso means Tag is read only for the two report form types. The Or still evaluates
            ' both TypeName calls.
            If (TypeName(objForm) = "frmRptDesigner" Or TypeName(objForm) = "frmRptList") AndAlso objForm.Tag = sName Then
                If objForm.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                    objForm.WindowState = vbNormal
                End If
                DLLFormLoaded = True
                Exit Function
            End If
        Next objForm
        objForm = Nothing
    End Function
    ''' <summary>
    ''' Removes every entry that has both the same runtime type name and the same Tag as objObject.
    ''' Other instances of that type stay registered.
    ''' </summary>
    Public Sub MMUnRegReportObject(ByVal objObject As Object)
        If mbEMRReport Then
            Return
        End If

        On Error Resume Next
        Dim i As Integer
        ' Walking from Count down to 1 means each Remove shifts only entries that have already
        ' been checked.
        For i = mcolRegdObjects.Count To 1 Step -1
            If TypeName(mcolRegdObjects.Item(i)) = TypeName(objObject) Then
                If mcolRegdObjects.Item(i).Tag = objObject.Tag Then
                    mcolRegdObjects.Remove(i)
                End If
            End If
        Next
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Forms are notified first, from the last open form to the first, and then the registered
    ''' objects. On Error Resume Next means a target without MMProcessMessage, or one that throws,
    ''' is skipped and the broadcast continues.
    ''' </summary>
    Public Sub MMPostMessage(ByRef eMsgID As QBCalls, ByRef objCaller As Object, ByVal ParamArray avParms() As Object)
        If mbEMRReport Then
            Return
        End If
        Dim i As Short
        On Error Resume Next
        Dim obj As Object

        If mcolForms Is Nothing Then
            mcolForms = Application.OpenForms
        End If
        ' An empty ParamArray has UBound -1, so only the message id and caller are forwarded.
        If UBound(avParms) = -1 Then
            For i = mcolForms.Count - 1 To 0 Step -1
                mcolForms(i).MMProcessMessage(eMsgID, objCaller)
            Next

            For Each obj In mcolRegdObjects
                obj.MMProcessMessage(eMsgID, objCaller)
            Next

            obj = Nothing
        Else
            'avParms can be an array of passed parameters
            For i = mcolForms.Count - 1 To 0 Step -1
                ' Only these UBound values are forwarded, that is 1 to 5, 7, 8, 9 or 11 extra
                ' arguments. For example, 6 extra arguments give UBound 5, which matches no case,
                ' so no form is called.
                Select Case UBound(avParms)
                    Case 0
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0))
                    Case 1
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1))
                    Case 2
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2))
                    Case 3
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3))
                    Case 4
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4))
                    Case 6
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6))
                    Case 7
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7))
                    Case 8
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7), avParms(8))
                    Case 10
                        mcolForms(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7), avParms(8), avParms(9), avParms(10))
                End Select
            Next

            ' The registered-object branches have no Case 8, so a message with 9 extra arguments
            ' reaches the forms but no registered object.
            Select Case eMsgID
                Case QBCalls.mmWRUnloadDlls
                    ' For the unload message, objects are addressed by index from the end. A
                    ' handler that removes its own entry then leaves the lower indices still to be
                    ' visited unchanged.
                    For i = mcolRegdObjects.Count To 1 Step -1
                        Select Case UBound(avParms)
                            Case 0
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0))
                            Case 1
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1))
                            Case 2
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2))
                            Case 3
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3))
                            Case 4
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4))
                            Case 6
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6))
                            Case 7
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7))
                            Case 10
                                mcolRegdObjects(i).MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7), avParms(8), avParms(9), avParms(10))
                        End Select
                    Next
                Case Else
                    For Each obj In mcolRegdObjects
                        Select Case UBound(avParms)
                            Case 0
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0))
                            Case 1
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1))
                            Case 2
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2))
                            Case 3
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3))
                            Case 4
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4))
                            Case 6
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6))
                            Case 7
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7))
                            Case 10
                                obj.MMProcessMessage(eMsgID, objCaller, avParms(0), avParms(1), avParms(2), avParms(3), avParms(4), avParms(5), avParms(6), avParms(7), avParms(8), avParms(9), avParms(10))
                        End Select
                    Next

                    obj = Nothing
            End Select
        End If
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Stores the reference only, with no duplicate or type check. MMUnRegObject,
    ''' MMUnRegReportObject or MMUnRegMe is needed to drop it.
    ''' </summary>
    Public Sub MMRegObject(ByRef objObject As Object)
        If mbEMRReport Then
            Return
        End If

        mcolRegdObjects.Add(objObject)
    End Sub
    ''' <summary>
    ''' Removes every registered entry except frmRptDesigner instances, whatever object makes the
    ''' call.
    ''' </summary>
    Public Sub MMUnRegMe()
        If mbEMRReport Then
            Return
        End If

        Dim i As Short
        On Error Resume Next

        For i = mcolRegdObjects.Count To 1 Step -1
            'If member is not a reportdesigner, remove it
            If TypeName(mcolRegdObjects.Item(i)) <> "frmRptDesigner" Then
                mcolRegdObjects.Remove(i)
            End If
        Next
        On Error GoTo 0
    End Sub
    ''' <summary>
    ''' Removes every registered entry whose runtime type name matches objObject, whatever their Tag
    ''' is.
    ''' </summary>
    Public Sub MMUnRegObject(ByRef objObject As Object)
        If mbEMRReport Then
            Return
        End If

        On Error Resume Next
        Dim alRemove As New ArrayList
        Dim iRemove As Short
        Dim iIndex As Integer
        iIndex = 0
        For iRemove = 1 To mcolRegdObjects.Count
            If TypeName(mcolRegdObjects.Item(iRemove)) = TypeName(objObject) Then
                alRemove.Add(iRemove)
            End If
        Next

        Dim iCurrent As Integer
        ' Indices were collected in ascending order, so each earlier removal shifts later ones
        ' down by one. For example, matches at 2 and 5 remove index 2, then index 5 - 1 = 4, which
        ' is the original fifth entry.
        For Each iCurrent In alRemove
            mcolRegdObjects.Remove(iCurrent - iIndex)
            iIndex += 1

        Next

        iCurrent = Nothing
        On Error GoTo 0
    End Sub
#End Region

#Region " Status handling modeled aftter BusMan "
    ''' <summary>
    ''' Not guarded by EMRReport. All three controls must be set, because MMStatusMsg exits while
    ''' any of them is Nothing.
    ''' </summary>
    Public Sub MMStatusInit(ByRef ctlPanel As Object, ByRef ctlVersion As Object, ByRef ctlPercent As Object)
        mctlPanel = ctlPanel
        mctlPercent = ctlPercent
        mctlVersion = ctlVersion
    End Sub

    ''' <summary>
    ''' Maps the status enum to fixed text and writes it to the panel control. The Flood value
    ''' instead drives the progress control and leaves the panel text unchanged.
    ''' </summary>
    Public Sub MMStatusMsg(ByVal eMsg As StatusMsgCalls, Optional ByVal sMsg As String = Nothing)
        Dim sMsgToUse As String = String.Empty

        If mbEMRReport Then
            Return
        End If

        If mctlPanel Is Nothing OrElse mctlPercent Is Nothing OrElse mctlVersion Is Nothing Then Exit Sub

        ' Normalizing Nothing to an empty string lets Val and the string concatenation below work
        ' on a message that was left out.
        If String.IsNullOrEmpty(sMsg) Then
            sMsg = String.Empty
        End If

        Select Case eMsg
            Case StatusMsgCalls.mmStatusUser
                sMsgToUse = sMsg
            Case StatusMsgCalls.mmStatusReady
                sMsgToUse = "Ready"
            Case StatusMsgCalls.mmStatusLoading
                sMsgToUse = "Loading form, please wait..."
            Case StatusMsgCalls.mmStatusWorking
                sMsgToUse = "Working, please wait..."
            Case StatusMsgCalls.mmStatusSearching
                sMsgToUse = "Searching database for matching records..."
            Case StatusMsgCalls.mmStatusFlood
                With mctlPercent
                    ' The progress control is kept 3600 units wide and placed 15 units left of the
                    ' version panel. For example, a version Left of 9000 puts the percent control
                    ' at 9000 - 3600 - 15 = 5385.
                    If .Width <> 3600 Then .Width = 3600

                    .Left = mctlVersion.Left - 3600 - 15
                    If Not .Visible Then .Visible = True

                    ' Val reads the leading number of the text, so "42" sets 42 and non-numeric
                    ' text sets 0. The value is assigned only when it changes.
                    If .Value <> Val(sMsg) Then .Value = Val(sMsg)
                End With
            Case StatusMsgCalls.mmStatusLoadingForm
                ' In VB string comparison an empty string equals vbNullString, so an empty message
                ' falls back to the generic loading text.
                If sMsg = vbNullString Then
                    sMsgToUse = "Loading form, please wait..."
                Else
                    sMsgToUse = "Loading " & sMsg & ", please wait..."
                End If
            Case StatusMsgCalls.mmStatusReport
                sMsgToUse = "Please wait while your report is prepared..."

            Case StatusMsgCalls.mmStatusUserFlood 'this must match text in Utils2.Readdata function 
                sMsgToUse = sMsg
            Case Else
                ' An unrecognized enum value leaves the text as Nothing, which the second Select
                ' still writes to the panel, clearing it.
                sMsgToUse = Nothing
        End Select
        ' Ready and every other value except Flood write the text and refresh the panel at once,
        ' so the new message is drawn even while the caller keeps working.
        Select Case eMsg
            Case StatusMsgCalls.mmStatusReady
                With mctlPanel
                    ' Allow null message 
                    .Text = sMsgToUse
                    .Refresh()
                End With
            Case StatusMsgCalls.mmStatusFlood
            Case Else
                With mctlPanel
                    ' Allow null message 
                    .Text = sMsgToUse
                    .Refresh()
                End With
        End Select
    End Sub
#End Region

End Class
