' Wraps a SOAP file-transfer web service as a client class with six remote operations. Each
' operation has a blocking method that passes its arguments to Invoke in declared order and casts
' the first reply element. Each also has two Async overloads that call InvokeAsync through a
' completion callback created on first use. That callback wraps the base class's
' InvokeCompletedEventArgs in a typed args class and raises the matching Completed event only when
' something is subscribed. The constructor reads the endpoint from application settings, and the
' shadowed Url and UseDefaultCredentials properties track whether default credentials were chosen
' explicitly, so moving off a localhost endpoint can switch implicit ones off.
Option Explicit On
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace GalraNoEDI

    ''' <summary>
    ''' Binds to the SOAP binding named File TransferSoap in the given namespace.
    ''' SoapHttpClientProtocol does the serializing and the HTTP exchange, so this class only maps
    ''' method names and argument arrays onto Invoke and InvokeAsync.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="File TransferSoap", [Namespace]:="http://ws.edi.example/")>  _
    Public Class FileTransfer
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' One callback field per operation, each Nothing until that operation's first async call
        ''' and then reused by every later one, so the delegate is built at most once per instance.
        ''' </summary>
        Private TestLoginOperationCompleted As System.Threading.SendOrPostCallback

        Private UploadOperationCompleted As System.Threading.SendOrPostCallback

        Private DownloadOperationCompleted As System.Threading.SendOrPostCallback

        Private ArchiveFileOperationCompleted As System.Threading.SendOrPostCallback

        Private GetFileListOperationCompleted As System.Threading.SendOrPostCallback

        Private AddOfficeOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' While False, the Url setter may switch default credentials off when the endpoint leaves
        ''' localhost. Any use of the public UseDefaultCredentials setter, or a non-local endpoint
        ''' at construction, makes it True and stops that.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        ''' <summary>
        ''' Reads the endpoint from My.MySettings, then decides credentials. A localhost URL on port
        ''' 1024 or above gets default credentials, marked as not explicit; any other URL leaves the
        ''' base setting alone and marks the choice explicit.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.GalraNo_Epm_Components_Preferences_GalraNoEDI_File_x0020_Transfer
            ' The check builds a System.Uri, so a relative or malformed settings value throws here
            ' and construction fails.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This has to follow the assignment above, because the shadowed setter has just
                ' set the flag to True; resetting it keeps the local default implicit, so it can
                ' still be undone.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub

        ''' <summary>
        ''' Shadows the base Url so that a change of endpoint can first undo default credentials
        ''' that were applied only because the old endpoint was local.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes through MyBase rather than Me, so the explicit flag stays False.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property

        ''' <summary>
        ''' Every assignment, even one that repeats the current value, marks the choice explicit,
        ''' after which the Url setter no longer changes the credentials.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property

        ''' <summary>
        ''' Raised once for each finished TestLoginAsync call. With no subscribers, the completion
        ''' handler drops the result without building an args object.
        ''' </summary>
        Public Event TestLoginCompleted As TestLoginCompletedEventHandler

        Public Event UploadCompleted As UploadCompletedEventHandler

        Public Event DownloadCompleted As DownloadCompletedEventHandler

        Public Event ArchiveFileCompleted As ArchiveFileCompletedEventHandler

        Public Event GetFileListCompleted As GetFileListCompletedEventHandler

        Public Event AddOfficeCompleted As AddOfficeCompletedEventHandler

        ''' <summary>
        ''' Sends the four credentials as wrapped, literal SOAP elements with the given action and
        ''' namespaces. Invoke returns the reply parts in order, so element 0 is the Boolean answer.
        ''' A SOAP fault arrives as an exception from Invoke, not as a False result.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ws.edi.example/TestLogin", RequestNamespace:="http://ws.edi.example/", ResponseNamespace:="http://ws.edi.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TestLogin(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String) As Boolean
            Dim results() As Object = Me.Invoke("TestLogin", New Object() {account, user, practice, password})
            Return CType(results(0),Boolean)
        End Function

        ''' <summary>
        ''' Passes Nothing as userState, so the UserState of the resulting completed event is
        ''' Nothing.
        ''' </summary>
        Public Overloads Sub TestLoginAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String)
            Me.TestLoginAsync(account, user, practice, password, Nothing)
        End Sub

        ''' <summary>
        ''' The completion delegate is created only on the first call. userState is handed back
        ''' unchanged in the completed args, which lets a caller tell overlapping calls apart.
        ''' </summary>
        Public Overloads Sub TestLoginAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal userState As Object)
            If (Me.TestLoginOperationCompleted Is Nothing) Then
                Me.TestLoginOperationCompleted = AddressOf Me.OnTestLoginOperationCompleted
            End If
            Me.InvokeAsync("TestLogin", New Object() {account, user, practice, password}, Me.TestLoginOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Called when InvokeAsync finishes, with arg being the base class's
        ''' InvokeCompletedEventArgs. It tests TestLoginCompletedEvent, the backing delegate Visual
        ''' Basic creates for the event, so nothing is built when there are no listeners. Error and
        ''' Cancelled are passed on, not thrown here.
        ''' </summary>
        Private Sub OnTestLoginOperationCompleted(ByVal arg As Object)
            If (Not (Me.TestLoginCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TestLoginCompleted(Me, New TestLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The XmlElement attribute makes f travel as base64 text. fileType and live go to the
        ''' service as given, and the reply comes back as an untyped XmlNode that the caller must
        ''' read itself.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ws.edi.example/Upload", RequestNamespace:="http://ws.edi.example/", ResponseNamespace:="http://ws.edi.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Upload(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal f() As Byte, ByVal fileType As String, ByVal live As Boolean) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("Upload", New Object() {account, user, practice, password, f, fileType, live})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        Public Overloads Sub UploadAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal f() As Byte, ByVal fileType As String, ByVal live As Boolean)
            Me.UploadAsync(account, user, practice, password, f, fileType, live, Nothing)
        End Sub

        ''' <summary>
        ''' Follows the same pattern as TestLoginAsync, with the seven upload arguments placed in
        ''' the same order as the blocking Upload uses.
        ''' </summary>
        Public Overloads Sub UploadAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal f() As Byte, ByVal fileType As String, ByVal live As Boolean, ByVal userState As Object)
            If (Me.UploadOperationCompleted Is Nothing) Then
                Me.UploadOperationCompleted = AddressOf Me.OnUploadOperationCompleted
            End If
            Me.InvokeAsync("Upload", New Object() {account, user, practice, password, f, fileType, live}, Me.UploadOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Same shape as the TestLogin handler, but the args class casts its Result to XmlNode.
        ''' </summary>
        Private Sub OnUploadOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadCompleted(Me, New UploadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' The attribute on the return type tells the serializer that the reply element is base64
        ''' text, which it decodes into the Byte() returned here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ws.edi.example/Download", RequestNamespace:="http://ws.edi.example/", ResponseNamespace:="http://ws.edi.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function Download(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal fileName As String) As <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> Byte()
            Dim results() As Object = Me.Invoke("Download", New Object() {account, user, practice, password, fileName})
            Return CType(results(0),Byte())
        End Function

        Public Overloads Sub DownloadAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal fileName As String)
            Me.DownloadAsync(account, user, practice, password, fileName, Nothing)
        End Sub

        Public Overloads Sub DownloadAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal fileName As String, ByVal userState As Object)
            If (Me.DownloadOperationCompleted Is Nothing) Then
                Me.DownloadOperationCompleted = AddressOf Me.OnDownloadOperationCompleted
            End If
            Me.InvokeAsync("Download", New Object() {account, user, practice, password, fileName}, Me.DownloadOperationCompleted, userState)
        End Sub

        Private Sub OnDownloadOperationCompleted(ByVal arg As Object)
            If (Not (Me.DownloadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadCompleted(Me, New DownloadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes the same five arguments as Download but reads back a Boolean from element 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ws.edi.example/ArchiveFile", RequestNamespace:="http://ws.edi.example/", ResponseNamespace:="http://ws.edi.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ArchiveFile(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal fileName As String) As Boolean
            Dim results() As Object = Me.Invoke("ArchiveFile", New Object() {account, user, practice, password, fileName})
            Return CType(results(0),Boolean)
        End Function

        Public Overloads Sub ArchiveFileAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal fileName As String)
            Me.ArchiveFileAsync(account, user, practice, password, fileName, Nothing)
        End Sub

        Public Overloads Sub ArchiveFileAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal fileName As String, ByVal userState As Object)
            If (Me.ArchiveFileOperationCompleted Is Nothing) Then
                Me.ArchiveFileOperationCompleted = AddressOf Me.OnArchiveFileOperationCompleted
            End If
            Me.InvokeAsync("ArchiveFile", New Object() {account, user, practice, password, fileName}, Me.ArchiveFileOperationCompleted, userState)
        End Sub

        Private Sub OnArchiveFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.ArchiveFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ArchiveFileCompleted(Me, New ArchiveFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Takes only the four credentials and, like Upload, returns the reply as an untyped
        ''' XmlNode.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ws.edi.example/GetFileList", RequestNamespace:="http://ws.edi.example/", ResponseNamespace:="http://ws.edi.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetFileList(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String) As System.Xml.XmlNode
            Dim results() As Object = Me.Invoke("GetFileList", New Object() {account, user, practice, password})
            Return CType(results(0),System.Xml.XmlNode)
        End Function

        Public Overloads Sub GetFileListAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String)
            Me.GetFileListAsync(account, user, practice, password, Nothing)
        End Sub

        Public Overloads Sub GetFileListAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal userState As Object)
            If (Me.GetFileListOperationCompleted Is Nothing) Then
                Me.GetFileListOperationCompleted = AddressOf Me.OnGetFileListOperationCompleted
            End If
            Me.InvokeAsync("GetFileList", New Object() {account, user, practice, password}, Me.GetFileListOperationCompleted, userState)
        End Sub

        Private Sub OnGetFileListOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetFileListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetFileListCompleted(Me, New GetFileListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' A Sub because the reply carries no value, so the result array from Invoke is discarded;
        ''' a failure shows up only as an exception.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://ws.edi.example/AddOffice", RequestNamespace:="http://ws.edi.example/", ResponseNamespace:="http://ws.edi.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub AddOffice(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal newPractice As String, ByVal officeName As String)
            Me.Invoke("AddOffice", New Object() {account, user, practice, password, newPractice, officeName})
        End Sub

        Public Overloads Sub AddOfficeAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal newPractice As String, ByVal officeName As String)
            Me.AddOfficeAsync(account, user, practice, password, newPractice, officeName, Nothing)
        End Sub

        Public Overloads Sub AddOfficeAsync(ByVal account As String, ByVal user As String, ByVal practice As String, ByVal password As String, ByVal newPractice As String, ByVal officeName As String, ByVal userState As Object)
            If (Me.AddOfficeOperationCompleted Is Nothing) Then
                Me.AddOfficeOperationCompleted = AddressOf Me.OnAddOfficeOperationCompleted
            End If
            Me.InvokeAsync("AddOffice", New Object() {account, user, practice, password, newPractice, officeName}, Me.AddOfficeOperationCompleted, userState)
        End Sub

        ''' <summary>
        ''' Raises AddOfficeCompleted with a plain AsyncCompletedEventArgs, since there is no result
        ''' to carry; handlers check Error and Cancelled on it directly.
        ''' </summary>
        Private Sub OnAddOfficeOperationCompleted(ByVal arg As Object)
            If (Not (Me.AddOfficeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddOfficeCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Makes the base's protected CancelAsync public, so a caller can cancel a pending call by
        ''' passing the same userState object it started that call with.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing URL returns False before the Uri constructor is reached.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class

    ''' <summary>
    ''' Handler signature for TestLoginCompleted; e.Result holds the Boolean answer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub TestLoginCompletedEventHandler(ByVal sender As Object, ByVal e As TestLoginCompletedEventArgs)

    ''' <summary>
    ''' Keeps the raw results array from InvokeAsync alongside the error, cancel flag and user state
    ''' that the base class stores.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class TestLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly, such as the completion handler, can create one.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' RaiseExceptionIfNecessary throws first when the call failed or was cancelled, so Result
        ''' is never read from a failed call. On success, element 0 is cast to Boolean.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub UploadCompletedEventHandler(ByVal sender As Object, ByVal e As UploadCompletedEventArgs)

    ''' <summary>
    ''' Same shape as TestLoginCompletedEventArgs, but Result is the XmlNode reply from Upload.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UploadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                ' Throws on error or cancellation before the cast, exactly as in the TestLogin
                ' args.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DownloadCompletedEventHandler(ByVal sender As Object, ByVal e As DownloadCompletedEventArgs)

    ''' <summary>
    ''' Same shape again, but Result is the byte array already decoded from the base64 reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DownloadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ArchiveFileCompletedEventHandler(ByVal sender As Object, ByVal e As ArchiveFileCompletedEventArgs)

    ''' <summary>
    ''' Same shape as TestLoginCompletedEventArgs, and Result is again the Boolean in element 0.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ArchiveFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetFileListCompletedEventHandler(ByVal sender As Object, ByVal e As GetFileListCompletedEventArgs)

    ''' <summary>
    ''' Same shape as UploadCompletedEventArgs, with Result the XmlNode reply from GetFileList.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetFileListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As System.Xml.XmlNode
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),System.Xml.XmlNode)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' AddOffice has no result, so its handler takes the base AsyncCompletedEventArgs directly
    ''' instead of a derived args class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub AddOfficeCompletedEventHandler(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)
End Namespace
