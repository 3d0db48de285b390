Option Compare Text
Option Explicit On

Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

'***********************************************************************
'* Component   : GalraNo.Ics.Components.SystemSetup
'* Name        : ZENREROCategories
'* Namespace    : GalraNo.Ics.Components.SystemSetup
'* Description :  Manages codes and categories between the Batch Types
'*               File System Type objects.  This class manages all the ZENREROCategory
'*
'*               Object properties and methods.
'*               This is where ZENREROCategories inteacts with the component.
'* Classes Included: ZENREROCategories, ZENREROCategory, ZENREROCredential
'***********************************************************************

'*************************************************************************************************
'   ZENREROCategories Methods:
'   Add                         - Adds a Category to the collection
'   Remove                      - Removes a Category from the collection
'   Item                        - Returns a Category from the collection
'   Save                        - Saves a category collection to the database
'   Go                          - Loads the category collection with data from the database
'   CreateCategory              - Returns a new Category populated with the given params
'   CheckUpdatedCategories      - Raises the CategoriesChanged event if applicable
'*************************************************************************************************
'   ZENREROCategories Events:
'   CategoriesChanged           - Raised when a Category in the collection has been modified
'*************************************************************************************************
'*************************************************************************************************
'   ZENREROCategories Properties:
'   Count                       - Returns the count of Categories in the collection
'   GroupID                     - Returns the number used to uniquly indentify each collection
'   DocTypes                    - Sets the ZENRERODocTypes Object which contains the collection DocTypes
'*************************************************************************************************
'   ZENREROCategory Methods:
'   LoadDocTypesForCategory - Loads the DocTypes collection based on the Category assignments
'*************************************************************************************************
'   ZENREROCategory Properties:
'   Desc                    - Sets or returns the description of the category
'   Order                   - Sets or returns the order of the category
'   Hidden                  - Sets or returns the hidden status of the category
'   GUID                    - Returns or sets the GUID of the category
'*************************************************************************************************
'   ZENREROCategory Collections:
'   DocTypes                - Returns an ZENRERODocTypes object that contains all the DocTypes assigned
'*************************************************************************************************

'*********************************
'* ZENREROCategories Class Implementation
'*********************************

''' <summary>
''' Manages codes and categories between the Batch Types
''' File System Type objects.  This class manages all the ZENREROCategory
''' Object properties and methods.  This is where ZENREROCategories inteacts with the component.
''' </summary>
Public Class ZENREROCategories
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Categories are keyed by GUID. DocTypes must be set before Go when any category has doc types
    ''' assigned, because Go looks each doc type up in it. Save writes assignments only when it is
    ''' set and not empty.
    ''' </summary>
    Private mcMisc As MITAREXMisc  'Misc functions object
    Private mcODBC As NGEPMCDB     'ODBC Object
    Private mcolCategories As Collection 'The categories collection
    Private miGroupID As Integer        'Category group indentifier
    Private moDocTypes As ZENRERODocTypes   'The doctype component object

    ''' <summary>
    ''' Raised when a Category in the collection has been modified
    ''' </summary>
    Public Event CategoriesChanged()

    ''' <summary>
    ''' Sets the ZENRERODocTypes Object which contains the collection DocTypes
    ''' </summary>
    ''' <value>ZENRERODocTypes object</value>
    Public WriteOnly Property DocTypes() As ZENRERODocTypes
        Set(ByVal oDocTypes As ZENRERODocTypes)
            moDocTypes = oDocTypes
        End Set
    End Property

    ''' <summary>
    ''' Returns the count of Categories in the collection
    ''' </summary>
    ''' <value>Integer</value>
    Public ReadOnly Property Count() As Integer
        Get
            Return mcolCategories.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the number used to uniquly indentify each collection
    ''' </summary>
    ''' <value>Integer</value>
    Public Property GroupID() As Integer
        Get
            ' Zero means no group has been assigned yet. The first read takes the next
            ' category_group number from the database and caches it, so later reads return the
            ' same value.
            If miGroupID = 0 Then
                miGroupID = GetNextNumber_(mcMisc, mcODBC, "category_group", "group_id")
            End If
            GroupID = miGroupID
        End Get
        Set(ByVal iValue As Integer)
            miGroupID = iValue
        End Set
    End Property

    ''' <summary>
    ''' Creates new instance of ZENREROCategories objects
    ''' </summary>
    ''' <param name="oMisc">MIsc Object</param>
    ''' <param name="oODBC">ODBC Object</param>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        mcolCategories = New Collection
    End Sub

    ''' <summary>
    ''' Adds a Category to the collection
    ''' </summary>
    ''' <param name="oCategory">ZENREROCategory Object</param>
    Public Sub Add(ByVal oCategory As ZENREROCategory)
        ' A category with an empty key is skipped without raising CategoriesChanged. A duplicate
        ' key makes Collection.Add throw.
        If Not String.IsNullOrEmpty(oCategory.ColKey) Then
            mcolCategories.Add(oCategory, oCategory.ColKey)
            RaiseEvent CategoriesChanged()
        End If
    End Sub

    ''' <summary>
    ''' Removes a Category from the collection
    ''' </summary>
    ''' <param name="sColKey">Collection Key</param>
    Public Sub Remove(ByVal sColKey As String)
        mcolCategories.Remove(sColKey)
    End Sub

    ''' <summary>
    ''' Returns a Category from the collection
    ''' </summary>
    ''' <param name="sColKey">Collection Key</param>
    ''' <returns>ZENREROCategory</returns>
    Public Function Item(ByVal sColKey As String) As Object
        Dim vColKey As Object

        ' A numeric string is taken as a 1-based position, not a key.
        If IsNumeric(sColKey) Then
            vColKey = CInt(sColKey)
        Else
            vColKey = sColKey
        End If

        Item = mcolCategories.Item(vColKey)

    End Function

    ''' <summary>
    ''' Returns an enumerator object
    ''' </summary>
    ''' <returns>IEnumerator</returns>
    ''' <remarks>Implements System.Collections.IEnumerable.GetEnumerator</remarks>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolCategories.GetEnumerator
    End Function

    ''' <summary>
    ''' Saves a category collection to the database
    ''' </summary>
    Public Sub Save()
        Dim iSQL As Short
        Dim SQL() As String
        Dim oCategory As ZENREROCategory
        Dim oDocType As ZENRERODocType

        Try
            SQL = Nothing
            'Loop thru all the categories in the collection
            For Each oCategory In mcolCategories
                With oCategory
                    'If they have changed
                    If .IsDirty Then
                        'Add the Category SQL statement
                        If iSQL = 0 Then ReDim SQL(1) Else ReDim Preserve SQL(iSQL + 1) 'Make room to add to array
                        ' Quotes in each value are doubled so they stay inside the literal. The
                        ' category's save comes before its doc type assignments.
                        SQL(iSQL) = "ng_save_category '" & Replace(.Desc, "'", "''") & "','" & IIf(.Hidden, "Y", "N") & "','" & Replace(.GUID, "'", "''") & "','" & Replace(gsUser, "'", "''") & "','" & Replace(.CategoryType, "'", "''") & "'"
                        ' A field holding the text NULL is sent as SQL NULL rather than as a
                        ' string.
                        SQL(iSQL) = Replace$(SQL(iSQL), "'NULL'", "NULL")
                        iSQL = iSQL + 1

                        ' Assignments are written only when the shared DocTypes object is set and
                        ' not empty; otherwise only the category row is saved.
                        If Not moDocTypes Is Nothing AndAlso moDocTypes.Count > 0 Then
                            'Add the Category DocTypes SQL statements
                            For Each oDocType In .DocTypes
                                ReDim Preserve SQL(iSQL + 1) 'Make room to add to array
                                SQL(iSQL) = "ng_save_cat_doc_type '" & Replace(.GUID, "'", "''") & "','" & Replace(oDocType.GUID, "'", "''") & "'"
                                SQL(iSQL) = Replace$(SQL(iSQL), "'NULL'", "NULL")
                                iSQL = iSQL + 1
                            Next
                        End If
                    End If
                End With
            Next
            oCategory = Nothing
            'If there are changes execute the SQL Statements
            If iSQL > 0 Then
                ' All statements go in one call, categories and their assignments in the order
                ' built above.
                ExecuteManySQL_(mcMisc, mcODBC, SQL)
            End If
        Finally
            'This is here so that SQL gets set to nothing even when an exception is thrown within this method
            SQL = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Loads the category collection with data from the database
    ''' </summary>
    Public Sub Go()
        BuildCategoriesCollection()
    End Sub

    ''' <summary>
    ''' Loads the category collection with data from the database
    ''' </summary>
    Private Sub BuildCategoriesCollection()
        Dim sVals As String(,)
        Dim iRows As Short
        Dim iCols As Integer
        Dim iRet As Short
        Dim oCategory As ZENREROCategory = Nothing
        Dim oDocType As ZENRERODocType = Nothing
        Dim oZENRERODocTypes As ZENRERODocTypes = Nothing
        Dim oDocTypesCol As Collection = Nothing
        Dim lRow As Short
        Dim sCategoriesWithDocTypes As String = String.Empty
        Dim sCurCategoryID As String = String.Empty
        Dim oTrans As MITAREXTransType

        Try
            sVals = Nothing
            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "SELECT"
                ' First query: pairs of category id and doc type id for every 'O' assignment,
                ' limited to doc types the user may access.
                .Table = "view_categories_mstr vc, view_cat_assign_mstr vm "
                .Columns = "vc.cat_id, vm.object_name"
                .Where = "WHERE vc.cat_id = vm.cat_id AND vm.object_type = 'O'"
                .Where = .Where & " and vm.object_name  in ( "
                .Where = .Where & " select convert(char(36),dt.doc_type_id)  from doc_type_mstr dt "

                ' User "0" skips the permission joins and sees all doc types. Other users need bit
                ' 2 of perm_value in one of their groups for this enterprise and practice.
                If Not mcMisc.User = "0" Then
                    .Where = .Where & " INNER JOIN security_dynamic sd ON dt.doc_type_id = sd.doc_type_id "
                    .Where = .Where & " INNER JOIN user_group_xref ugx ON ugx.group_id = sd.group_id "
                    .Where = .Where & " INNER JOIN security_groups sg ON sg.group_id = ugx.group_id "
                    ' Oracle has no bitwise & operator in SQL, so BITAND is used there.
                    If mcODBC.DBMS = DBMSList.DBMS_ORCL Then
                        .Where = .Where & " WHERE ugx.user_id = '" & Replace(mcMisc.User, "'", "''") & "' AND BITAND(sd.perm_value ,2) = 2 AND "
                    Else
                        .Where = .Where & " WHERE ugx.user_id = '" & Replace(mcMisc.User, "'", "''") & "' AND (sd.perm_value & 2 = 2) AND "
                    End If
                    .Where = .Where & " sg.enterprise_id= '" & Replace(mcMisc.EnterpriseID, "'", "''") & "' AND sg.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
                End If

                .Where = .Where & ") "
                .OrderBy = "ORDER BY vc.cat_id"

            End With
            iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, sVals, iRows, iCols))

            ' As used here, iCols is the record count and the first index of sVals picks the
            ' column: 1 is cat_id, 2 is the doc type id.
            If iCols > 0 Then
                oDocTypesCol = New Collection

                For lRow = 1 To iCols
                    ' A new ZENRERODocTypes starts each time the category id changes, and the finished
                    ' one is stored under its id, so each category's rows must arrive together.
                    ' Option Compare Text makes this and the other string tests in this file
                    ' case-insensitive.
                    If sCurCategoryID <> FixGUID_(sVals(1, lRow)) Then
                        If Not oZENRERODocTypes Is Nothing Then
                            oDocTypesCol.Add(oZENRERODocTypes, sCurCategoryID)
                            oZENRERODocTypes = Nothing
                        End If
                        oZENRERODocTypes = New ZENRERODocTypes(mcMisc, mcODBC)
                    End If
                    sCurCategoryID = FixGUID_(sVals(1, lRow))
                    ' Space-separated list of ids, used only for the membership test below. An id
                    ' is repeated once per row.
                    sCategoriesWithDocTypes = sCategoriesWithDocTypes & sCurCategoryID & " "

                    ' Doc types missing from the shared DocTypes are skipped, so a category can
                    ' end up with an empty set.
                    oDocType = moDocTypes.Item(sVals(2, lRow))
                    If Not oDocType Is Nothing Then
                        oZENRERODocTypes.Add(oDocType)
                    End If
                Next

                ' The last group has no following id change, so it is stored here.
                If Not oZENRERODocTypes Is Nothing Then
                    oDocTypesCol.Add(oZENRERODocTypes, sCurCategoryID)
                    oZENRERODocTypes = Nothing
                End If

            End If

            ' Second query: every category with an 'O' assignment, without the permission filter,
            ' so categories whose doc types are all hidden from the user still load.
            With oTrans
                .Init()
                .Trans = "SELECT"
                .Table = "view_categories_mstr vc, view_cat_assign_mstr vm "
                .Columns = "DISTINCT vc.cat_id, vc.cat_desc, vc.delete_ind"
                .Where = "WHERE vc.cat_id = vm.cat_id AND vm.object_type = 'O'"
                .OrderBy = "ORDER BY vc.cat_desc"
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(oTrans, sVals, iRows, iCols))

            If iCols > 0 Then
                For lRow = 1 To iCols
                    'Create new Category Object
                    oCategory = New ZENREROCategory(mcMisc, mcODBC)
                    With oCategory
                        ' GUID must be set before ColKey, whose setter throws once a key is
                        ' present.
                        .GUID = FixGUID_(sVals(1, lRow))
                        .ColKey = .GUID
                        .Desc = Trim(sVals(2, lRow))
                        ' delete_ind "Y" loads as Hidden.
                        .Hidden = (sVals(3, lRow) = "Y")
                        'Determine if the category has DocTypes assigned
                        If InStr(1, sCategoriesWithDocTypes, .GUID, CompareMethod.Text) <> 0 Then
                            .DocTypes = oDocTypesCol(.GUID)
                        Else
                            .DocTypes = New ZENRERODocTypes(mcMisc, mcODBC)
                        End If
                    End With
                    'Adds the new Category to the Categories collection
                    Call Add(oCategory)
                    oCategory = Nothing
                Next
            End If
        Finally
            oDocTypesCol = Nothing
            sVals = Nothing
            oCategory = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new Category populated with the given params
    ''' </summary>
    ''' <param name="sDescription">The Description of the category</param>
    ''' <param name="bHidden">The hidden status of the category</param>
    ''' <param name="oDocTypes">The ZENRERODocTypes object containing all the DocType information</param>
    Public Function CreateCategory(ByVal sDescription As String, ByVal bHidden As Boolean, ByVal oDocTypes As ZENRERODocTypes) As ZENREROCategory
        Dim oCategory As New ZENREROCategory(mcMisc, mcODBC)

        With oCategory
            ' The GUID is fetched now and the category is marked dirty so Save writes it. It is
            ' not added to this collection, so the caller must pass it to Add.
            .GUID = GetGuid_(mcMisc, mcODBC)
            .Desc = sDescription
            .Hidden = bHidden
            .DocTypes = oDocTypes
            .IsDirty = True
        End With

        RaiseEvent CategoriesChanged()

        Return oCategory
    End Function

    ''' <summary>
    ''' Raises the CategoriesChanged event if applicable
    ''' </summary>
    Public Sub CheckUpdatedCategories()
        Dim oCategory As ZENREROCategory

        ' Raises the event at most once, however many categories are dirty.
        For Each oCategory In mcolCategories
            If oCategory.IsDirty Then
                RaiseEvent CategoriesChanged()
                Exit For
            End If
        Next
        oCategory = Nothing
    End Sub

End Class

'************************************************************************************************
'*********************************
'* ZENREROCategory Class Implementation
'*********************************
''' <summary>
''' Manages codes and categories between the Batch Types
''' File System Type objects.  This class manages all the ZENREROCategory
''' Object properties and methods.  This is where ZENREROCategories inteacts with the component.
''' </summary>
Public Class ZENREROCategory

    Private mcMisc As MITAREXMisc 'Misc functions object
    Private mcODBC As NGEPMCDB    'ODBC Object
    Private msColKey As String = String.Empty       'Collection Key
    Private msDesc As String = String.Empty            'Category Description
    Private miOrder As Integer                     'Category Desplay Order
    Private mbHidden As Boolean                    'Is this category hidden
    Private msGUID As String = String.Empty        '36 character unique indentifier
    Private mbIsDirty As Boolean                   'To detrmine if the Category has been modified
    Private moDocTypes As ZENRERODocTypes              'ZENRERODocTypes Object
    Private msCategoryType As String = String.Empty 'an indentifier can be Legacy, ICS, etc

    ''' <summary>
    ''' Creates new instance of ZENREROCategory objects
    ''' </summary>
    ''' <param name="oMisc">MIsc Object</param>
    ''' <param name="oODBC">ODBC Object</param>
    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    ''' <summary>
    ''' Sets or returns the Collection key of the category
    ''' </summary>
    Public Property ColKey() As String
        Get
            ' Falls back to the stored GUID field without generating one, so the key stays empty
            ' until a GUID is set.
            If String.IsNullOrEmpty(msColKey) Then
                msColKey = msGUID
            End If
            Return msColKey
        End Get
        Set(ByVal sColKey As String)
            ' Once a key is present, including one filled from the GUID by the getter, setting it
            ' throws, so a custom key must be set first.
            If Not String.IsNullOrEmpty(msColKey) Then
                Throw New ApplicationException("The ColKey property is already set.  If you would like to use a custom ColKey value, it must be set before the Name property.")
            Else
                msColKey = sColKey
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets or returns the description of the category
    ''' </summary>
    Public Property Desc() As String
        Get
            Return msDesc
        End Get
        Set(ByVal sDesc As String)
            msDesc = sDesc
        End Set
    End Property

    ''' <summary>
    ''' Returns or sets the GUID of the category
    ''' </summary>
    ''' <value>String, 36 characters</value>
    Public Property GUID() As String
        Get
            ' Reading an empty GUID fetches a new one from the database and keeps it. FixGUID_
            ' normalises the value on both read and write.
            If String.IsNullOrEmpty(msGUID) Then
                msGUID = GetGuid_(mcMisc, mcODBC)
            End If
            Return FixGUID_(msGUID)
        End Get
        Set(ByVal sGUID As String)
            msGUID = FixGUID_(sGUID)
        End Set
    End Property

    ''' <summary>
    ''' Sets or returns the order of the category
    ''' </summary>
    ''' <value>Integer</value>
    Public Property Order() As Integer
        Get
            Return miOrder
        End Get
        Set(ByVal iOrder As Integer)
            miOrder = iOrder
        End Set
    End Property

    ''' <summary>
    ''' Sets or returns the hidden status of the category
    ''' </summary>
    ''' <value>Boolean</value>
    Public Property Hidden() As Boolean
        Get
            Return mbHidden
        End Get
        Set(ByVal bHidden As Boolean)
            mbHidden = bHidden
        End Set
    End Property

    ''' <summary>
    ''' Sets the flag if the collection item has been modified
    ''' </summary>
    ''' <value>Boolean</value>
    Public Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal bIsDirty As Boolean)
            mbIsDirty = bIsDirty
        End Set
    End Property

    ''' <summary>
    ''' Returns an ZENRERODocTypes object that contains all the DocTypes assigned
    ''' </summary>
    Public Property DocTypes() As ZENRERODocTypes
        Get
            ' Reading GUID here can fetch a new id from the database as a side effect.
            If moDocTypes Is Nothing AndAlso Not String.IsNullOrEmpty(GUID) Then
                LoadDocTypesForCategory()
            End If
            DocTypes = moDocTypes
        End Get
        Set(ByVal oDocTypes As ZENRERODocTypes)
            moDocTypes = oDocTypes
        End Set
    End Property

    ''' <summary>
    ''' Sets or returns the type of category.  The only types are Legacy and ICS
    ''' </summary>
    ''' <value>String</value>
    Public Property CategoryType() As String
        Get
            ' An empty type defaults to "ICS" and is kept, so Save always sends a value.
            If String.IsNullOrEmpty(msCategoryType) Then
                msCategoryType = "ICS"
            End If
            Return msCategoryType
        End Get
        Set(ByVal value As String)
            msCategoryType = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the DocTypes collection based on the Category assignments
    ''' </summary>
    Private Sub LoadDocTypesForCategory()
        Dim sVals As String(,)
        Dim iRows As Short
        Dim iCols As Integer
        Dim oDocType As ZENRERODocType
        Dim oDocTypes As ZENRERODocTypes
        Dim lRow As Short

        Try
            sVals = Nothing
            ' iCols counts records, and column 1 holds doc type GUIDs.
            sVals = GetDataArray_(mcMisc, mcODBC, "ng_get_category_doc_types", iRows, iCols, Nothing)

            If iCols > 0 Then
                oDocTypes = New ZENRERODocTypes(mcMisc, mcODBC)
                ' Keeps only the current doc types whose GUID appears in the result. With no
                ' records, the set is cleared to Nothing.
                If Not moDocTypes Is Nothing Then
                    For Each oDocType In moDocTypes
                        For lRow = 1 To iCols
                            If sVals(1, lRow) = oDocType.GUID Then
                                oDocTypes.Add(oDocType)
                                Exit For
                            End If
                        Next
                    Next
                    oDocType = Nothing
                    moDocTypes = oDocTypes
                    oDocTypes = Nothing
                End If
            Else
                moDocTypes = Nothing
            End If
        Finally
            sVals = Nothing
        End Try
    End Sub

End Class

'***********************
'ZENREROCredential Class
'***********************
Public Class ZENREROCredential
    Private Const ngPasswordKey As String = "<password-key>"
    Private Const COL_KEY_PREFIX As String = "COLKEY~"
    Private msCredentialID As String
    Private msDomain As String
    Private msUserName As String
    Private msPassword As String
    Private msColKey As String
    Private mcTrans As New MITAREXTransType
    Private moTrans() As Object
    Private mcMisc As New MITAREXMisc
    Private mcODBC As New NGEPMCDB

    Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
    End Sub

    Public Property ColKey() As String
        Get
            Return msColKey
        End Get
        Set(ByVal sColKey As String)
            msColKey = sColKey
        End Set
    End Property

    Public Property CredentialID() As String
        Get
            Return msCredentialID
        End Get
        Set(ByVal sValue As String)
            msCredentialID = sValue
        End Set
    End Property

    Public Property Domain() As String
        Get
            Return msDomain
        End Get
        Set(ByVal sValue As String)
            msDomain = sValue
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return msUserName
        End Get
        Set(ByVal sValue As String)
            msUserName = sValue
        End Set
    End Property

    Public Property Password() As String
        Get
            Return msPassword
        End Get
        Set(ByVal sValue As String)
            msPassword = sValue
        End Set
    End Property

    Public Sub Load()
        Dim sVals(0, 0) As String
        Dim iRows As Short
        Dim iCols As Integer
        Dim iRet As Short
        Dim oCrypto As New GalraNo.Shared.Crypto.Blowfish
        Dim sData As String = ""
        On Error GoTo ErrorHandler

        ' CredentialID must be set; a Nothing value fails here. This error, like every error in
        ' Load, is reported through MMErrorMsg rather than thrown.
        If Me.msCredentialID.Length > 0 Then
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "storage_credentials"
                .Columns = "domain, user_name, password"
                .Where = "where credential_id = '" & Replace(Me.msCredentialID, "'", "''") & "'"
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sVals, iRows, iCols))

            If iCols > 0 Then
                msDomain = sVals(1, 1)
                msUserName = sVals(2, 1)
                sData = sVals(3, 1)
            End If

        End If

        ' An unknown or unset credential row leaves sData empty, so Password comes back empty and
        ' the sweep still runs.
        If Not String.IsNullOrEmpty(sData) AndAlso sData.Substring(0, 1) = "~" Then
            sData = sData.Substring(1)

            ' "~" marks a stored value as encrypted. It is stripped before decrypting with the
            ' fixed key, and a value without it is taken as plain text.
            Me.msPassword = oCrypto.DecryptString(sData, ngPasswordKey)
        Else
            ' assume password is not encrypted, return the plain value, encrypt it and save it.
            Me.msPassword = sData
            ' Any empty, missing or plain password here starts a sweep that encrypts every plain
            ' password in storage_credentials and enterprise_prefs, not just this credential's.
            EncryptPWDs()
        End If

        Exit Sub

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
    End Sub

    Private Sub EncryptPWDs()
        Dim oCrypto As New GalraNo.Shared.Crypto.Blowfish
        Dim sVals(0, 0) As String
        Dim iRows As Short
        Dim iCols As Integer
        Dim iRet As Short
        Dim sData As String = ""
        Dim sCSV As String = ""
        Dim iRow As Short = 0

        ' Each table is swept in turn. An error stops the sweep and is reported, and rows already
        ' updated stay encrypted.
        Try
            'do storage_credentials first
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "storage_credentials"
                .Columns = "password"
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sVals, iRows, iCols))

            ' As used here, iCols is the record count and the first index of sVals is the column.
            For iRow = 1 To iCols
                sData = sVals(1, iRow)

                'only encrypt data that needs to be encrypted
                If Not String.IsNullOrEmpty(sData) AndAlso sData.Substring(0, 1) <> "~" Then

                    sCSV = oCrypto.EncryptString(sData, ngPasswordKey)
                    sCSV = "~" & sCSV

                    ' mark password as encrypted
                    With mcTrans
                        .Init()
                        .Table = "storage_credentials"
                        .Trans = "UPDATE"
                        .VarColumns = "password"
                        .Vars(1) = sCSV
                        ' The update is matched on the old plain value, so every row sharing that
                        ' password is encrypted at once. A later row with the same value then
                        ' matches nothing, since it already starts with "~".
                        .Where = "where password = '" & Replace(sData, "'", "''") & "'"
                        .Signature = -1
                    End With

                    iRet = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                End If

            Next

            ' do enterprise prefs next
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "enterprise_prefs"
                .Columns = "ics_impersonate_password"
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, sVals, iRows, iCols))

            For iRow = 1 To iCols
                sData = sVals(1, iRow)

                ' Same rule as for storage_credentials: only non-empty values without the "~" mark
                ' are encrypted.
                If Not String.IsNullOrEmpty(sData) AndAlso sData.Substring(0, 1) <> "~" Then

                    sCSV = oCrypto.EncryptString(sData, ngPasswordKey)
                    sCSV = "~" & sCSV

                    ' mark password as encrypted
                    With mcTrans
                        .Init()
                        .Table = "enterprise_prefs"
                        .Trans = "UPDATE"
                        .VarColumns = "ics_impersonate_password"
                        .Vars(1) = sCSV
                        .Where = "where ics_impersonate_password = '" & Replace(sData, "'", "''") & "'"
                        .Signature = -1
                    End With

                    iRet = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans))

                End If

            Next

        Catch ex As Exception
            mcMisc.MMErrorMsg(ex, "ZENREROCredential", "EncryptPWDs")
        End Try
    End Sub

End Class
