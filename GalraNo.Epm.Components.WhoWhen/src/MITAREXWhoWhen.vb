''' <summary>
''' Shows a modal form with who created and who last modified a database record, and when. The
''' caller first supplies the misc and ODBC components through the two-argument constructor or
''' InitCom, and optionally a transaction object and TimeZoneEnabled, then calls Go. Go reads the
''' audit columns into the four private who/when fields, GetUserFullName turns numeric user ids in
''' the name fields into "last, first" names, and AssignLabelValues copies all four fields to the
''' form's labels. Only InitCom and the two-argument constructor create the form, so one of them
''' must run before Go.
''' </summary>
Public Class MITAREXWhoWhen

#Region " Component Creation "

#Region " Member Variables "

    ' Member variables
    Dim mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    Dim mcODBC As GalraNo.Epm.Components.Odbc.NGEPMCDB
    ''' <summary>
    ''' Describes the record to read; Go sets only the transaction kind, default columns and date
    ''' formats, and keeps whatever else the caller set on it.
    ''' </summary>
    Dim moTransObject As Odbc.MITAREXTransType

    ' Who When info
    Private msCreateName As String = String.Empty
    Private msCreateDate As String = String.Empty
    Private msModifyName As String = String.Empty
    Private msModifyDate As String = String.Empty
    ''' <summary>
    ''' Chooses between the column list with the _tz columns and the plain one, and between the TZ
    ''' and plain date formats.
    ''' </summary>
    Private mbTimeZoneEnabled As Boolean = False
    Private mfrmMMWhoWhen As frmMMWhoWhen

#End Region

#Region " InitCom "

    ' Initialize Com Objects
    Public Sub InitCom(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, _
                       ByVal oODBC As Odbc.NGEPMCDB)
        ' Store the component references
        mcMisc = oMisc
        mcODBC = oODBC

        'Instatiate form
        mfrmMMWhoWhen = New frmMMWhoWhen()
    End Sub

#End Region

#Region " New "

    ' Class Constructor
    Public Sub New()

    End Sub

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB)

        ' Store the component references
        mcMisc = oMisc
        mcODBC = oODBC

        'Instatiate form
        mfrmMMWhoWhen = New frmMMWhoWhen()
    End Sub

#End Region

#Region " Go "

    ' Main Function
    Public Sub Go()
        ' Local variables
        Dim sResults(,) As String = Nothing
        Dim iAns, iNumRows As Short
        Dim iNumCols As Integer

        'Do we have a transaction object?
        If Not moTransObject Is Nothing Then

            'Let's check whether a record exists in the db or not

            With moTransObject

                .Trans = "SELECT"

                ' A column list the caller already set is kept, so it must still place the four
                ' who/when values in the positions read below.
                If .Columns = Nothing Then
                    If mbTimeZoneEnabled Then
                        .Columns = "created_by, create_timestamp, create_timestamp_tz, modified_by, modify_timestamp, modify_timestamp_tz"
                    Else
                        .Columns = "created_by, create_timestamp, modified_by, modify_timestamp"
                    End If
                End If

                ' Columns 2 and 4 are formatted as dates in both branches, whichever column list
                ' is in use.
                If mbTimeZoneEnabled Then
                    .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeDateTimeTZ
                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeDateTimeTZ
                Else
                    .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeDateTime
                    .FormatCol(4) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeDateTime
                End If

            End With

            ' iAns is not checked; the code treats iNumCols = 1 as one record found and reads the
            ' values as sResults(position, 1).
            iAns = mcODBC.DBLoadArray(moTransObject, sResults, iNumRows, iNumCols)

            'Records exist
            If iNumCols = 1 Then

                ' Values already set through the properties stay in place when no record is
                ' returned.
                If mbTimeZoneEnabled Then
                    CreateName = sResults(1, 1)
                    CreateDate = sResults(2, 1)
                    ModifyName = sResults(3, 1)
                    ModifyDate = sResults(4, 1)
                Else
                    CreateName = sResults(1, 1)
                    CreateDate = sResults(2, 1)
                    ModifyName = sResults(3, 1)
                    ModifyDate = sResults(4, 1)

                End If

            End If

        End If

        ' Must come before AssignLabelValues, because it rewrites msCreateName and msModifyName in
        ' place; it also runs when no transaction object was given.
        GetUserFullName()

        AssignLabelValues()

        'Show Who When Form
        mfrmMMWhoWhen.ShowDialog()

    End Sub

#End Region

#Region " AssignLabelValues "

    Private Sub AssignLabelValues()

        With mfrmMMWhoWhen
            .lblCreateName.Text = msCreateName
            .lblCreateDate.Text = msCreateDate
            .lblModifyName.Text = msModifyName
            .lblModifyDate.Text = msModifyDate
        End With

    End Sub

#End Region

#Region " GetUserFullName "

    Private Sub GetUserFullName()

        'Local Variables
        Dim sResults(,) As String
        Dim iNumRows, iAns As Short
        Dim iNumCols As Integer
        Dim oTrans As New Odbc.MITAREXTransType

        ' A failed lookup is reported through MMErrorMsg and the sub leaves early, so a create
        ' name resolved before the failure is kept.
        On Error GoTo ErrorHandler

        'Get the value for createname

        If msCreateName <> Nothing AndAlso IsNumeric(msCreateName) Then

            ' Only numeric ids are looked up; a name already in text form is left unchanged, for
            ' example id 42 with last_name L and first_name F becomes "L, F".
            With oTrans
                ' Init clears the single oTrans object so each lookup starts from empty settings;
                ' the modify lookup below reuses it the same way.
                .Init()
                .Trans = "SELECT"
                .Table = "user_mstr"
                .Columns = "last_name, first_name"
                .Where = "WHERE user_id = " & msCreateName
            End With

            iAns = mcODBC.DBLoadArray(oTrans, sResults, iNumRows, iNumCols)

            If iNumCols = 1 Then

                ' A blank first name, which compares equal to Nothing after Trim, gives the last
                ' name alone with no trailing comma.
                If Trim(sResults(2, 1)) <> Nothing Then
                    msCreateName = sResults(1, 1) & ", " & sResults(2, 1)
                Else
                    msCreateName = sResults(1, 1)

                End If

            End If

        End If

        If msModifyName <> Nothing AndAlso IsNumeric(msModifyName) Then

            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "user_mstr"
                .Columns = "last_name, first_name"
                .Where = "WHERE user_id = " & msModifyName
            End With

            ' The id is joined straight into the WHERE text, so the IsNumeric check above is what
            ' limits it to a number.
            iAns = mcODBC.DBLoadArray(oTrans, sResults, iNumRows, iNumCols)

            If iNumCols = 1 Then

                If Trim(sResults(2, 1)) <> Nothing Then
                    msModifyName = sResults(1, 1) & ", " & sResults(2, 1)
                Else
                    msModifyName = sResults(1, 1)

                End If

            End If

        End If

Exit_Sub:

        'Nullify local variables

        oTrans = Nothing
        sResults = Nothing

        Exit Sub

ErrorHandler:
        ' TypeName(Me) and the method name tell the error message where the failure happened.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetUserFullName")
        GoTo Exit_Sub

    End Sub


#End Region

#Region " CreateName "

    ''' <summary>
    ''' Like the other setters here, it only stores the value; Go may overwrite it from the database
    ''' before it is shown.
    ''' </summary>
    Public WriteOnly Property CreateName() As String
        Set(ByVal value As String)
            Me.msCreateName = value
        End Set
    End Property

#End Region

#Region " CreateDate "

    Public WriteOnly Property CreateDate() As String
        Set(ByVal value As String)
            Me.msCreateDate = value
        End Set
    End Property

#End Region

#Region " ModifyName "

    Public WriteOnly Property ModifyName() As String
        Set(ByVal value As String)
            Me.msModifyName = value
        End Set
    End Property

#End Region

#Region " ModifyDate "

    Public WriteOnly Property ModifyDate() As String
        Set(ByVal value As String)
            Me.msModifyDate = value
        End Set
    End Property

#End Region

#Region " Transaction Object "

    ''' <summary>
    ''' With no transaction object set, Go skips the database read and shows only the values set
    ''' through the properties.
    ''' </summary>
    Public WriteOnly Property TransObject() As Odbc.MITAREXTransType
        Set(ByVal value As Odbc.MITAREXTransType)
            moTransObject = value
        End Set
    End Property

#End Region

#Region " MSMisc "

    ''' <summary>
    ''' Replacing the components here does not create the form, unlike InitCom.
    ''' </summary>
    Public WriteOnly Property MMMisc() As GalraNo.Epm.Components.Misc.MITAREXMisc
        Set(ByVal value As GalraNo.Epm.Components.Misc.MITAREXMisc)
            mcMisc = value
        End Set
    End Property

#End Region

#Region " ODBC "

    Public WriteOnly Property MMODBC() As GalraNo.Epm.Components.Odbc.NGEPMCDB
        Set(ByVal value As GalraNo.Epm.Components.Odbc.NGEPMCDB)
            mcODBC = value
        End Set
    End Property

#End Region

#Region " TimeZone "

    ''' <summary>
    ''' Must be set before Go, since Go reads it when it builds the query.
    ''' </summary>
    Public Property TimeZoneEnabled() As Boolean
        Get
            Return Me.mbTimeZoneEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.mbTimeZoneEnabled = value
        End Set
    End Property

#End Region

#End Region

End Class
