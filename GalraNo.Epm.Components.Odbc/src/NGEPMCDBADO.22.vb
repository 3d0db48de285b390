#Region "Imports"

Imports System.IO
Imports System.Data.Common
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.Threading
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc

#End Region

Partial Public Class NGEPMCDBADO
   Implements INGEPMCDB

#Region "Variables"

#End Region


   ''' <summary>
   ''' Checks that the secondary practice cache and the enterprise preference cache each return
   ''' exactly one row. Returns False on the first cache that does not, or on any error.
   ''' </summary>
   Public Function CheckValidCache() As Boolean Implements INGEPMCDB.CheckValidCache

      Dim iRetCode As Short
      Dim iCols As Short
      Dim iRows As Integer
      Dim asCacheData(0, 0) As String
      Dim bSilentMode As Boolean
      Dim oTrans As New MITAREXTransTSType
      Dim oTran As New MITAREXTransType


      bSilentMode = False

      On Error GoTo Err

      CheckValidCache = True

      ' Recordset management variables
      bSilentMode = mcMisc.SilentMode
      ' Silent mode is forced on for the loads and turned off again at Exit_Renamed only if it
      ' was off on entry. A caller already in silent mode keeps it.
      If Not bSilentMode Then mcMisc.SilentMode = True

      With oTran
         .Init()
         .Trans = "Select"
         .Table = mcApp.GetTable(CacheNameEnum.ngSecondaryPracticeCache)
         .Where = mcApp.GetWhere(CacheNameEnum.ngSecondaryPracticeCache)
         .Columns = mcApp.GetColumns(CacheNameEnum.ngSecondaryPracticeCache)
         .OrderBy = mcApp.GetOrderBy(CacheNameEnum.ngSecondaryPracticeCache)
         .DBSys = mcApp.GetCacheType(CacheNameEnum.ngSecondaryPracticeCache)
      End With

      iRetCode = mcMisc.Process(DBLoadArray(oTran, asCacheData, iCols, iRows))

      ' Exactly one row is required; zero rows and several rows both fail. The message includes
      ' the generated SQL.
      If iRows <> 1 Then
         mcMisc.ShowMessageBox("Rebuilding the practice pref cache did not return the " & _
                           "expected amount of rows." & "  Database: " & _
                           DBServer & "." & _
                           DBName & "." & vbNewLine & _
                           "Number of rows returned was :  " & _
                           iRows & "." & vbNewLine & "If the problem persists, " & _
                           "please contact technical support." & vbNewLine & _
                           oTran.Sql, MsgBoxStyle.Exclamation)
         CheckValidCache = False
         GoTo Exit_Renamed
      End If

      ' oTran is reused for the second query, so Init must clear the first query's settings.
      With oTran
         .Init()
         .Trans = "Select"
         .Table = mcApp.GetTable(CacheNameEnum.ngEnterprisePrefCache)
         .Where = mcApp.GetWhere(CacheNameEnum.ngEnterprisePrefCache)
         .Columns = mcApp.GetColumns(CacheNameEnum.ngEnterprisePrefCache)
         .OrderBy = mcApp.GetOrderBy(CacheNameEnum.ngEnterprisePrefCache)
         .DBSys = mcApp.GetCacheType(CacheNameEnum.ngEnterprisePrefCache)
      End With

      iRetCode = mcMisc.Process(DBLoadArray(oTran, asCacheData, iCols, iRows))

      If iRows <> 1 Then
         mcMisc.ShowMessageBox("Rebuilding the enterprise pref cache did not return the " & _
                           "expected amount of rows." & "  Database: " & _
                           DBServer & "." & _
                           DBName & "." & vbNewLine & _
                           "Number of rows returned was :  " & _
                           iRows & "." & vbNewLine & "If the problem persists, " & _
                           "please contact technical support." & vbNewLine & _
                           oTran.Sql, MsgBoxStyle.Exclamation)
         CheckValidCache = False
         GoTo Exit_Renamed
      End If

' Every path, including the error handler, passes through here so silent mode is restored.
Exit_Renamed:

      If Not bSilentMode Then mcMisc.SilentMode = False

      Exit Function


Err:
      CheckValidCache = False

      mcMisc.MMErrorMsg(Err, "NGEPMDBADO:", "CheckValidCache")
      GoTo Exit_Renamed

   End Function


   '****************************************************************************************************
   '*  Function: GetPracticePref()
   '*
   '*  Purpose:
   '*     This function start the process to retrieve a raw or formated data from the Practice Pref
   '*     cache.  A preference name ID is passed, the correct table name is determined and the Raw data
   '*     or the Formated data is then returned
   '*
   '*  Arguments:
   '*     ePref       - IN  - Enumuerated ID of a Preference Key Name
   '*     bFormatRaw  - IN  - Flag to indicate if the result is to be Formated (T) or Raw(F)
   '*                         Flag is optional, default is Formated data
   '*
   '*  Return Value:
   '*
   '*  Notes:
   '*****************************************************************************************************
   Public Function GetPracticePref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetPracticePref

      Dim iRet As Short
      Dim iBinaryType As Integer
      Dim asFileContent As String = String.Empty
      Dim oGetPracPrefReturnValue As Object = Nothing
      Dim sConfPath As String = String.Empty

      If Not mcApp.AppClassInit Then Return Nothing

      ' Reset the Keys if the PracticeID has changed from last time.
      If mcApp.PracticeID <> mcMisc.PracticeID Then
         ' Where keys are reset before any cache read below, so reads after a practice switch
         ' use the new practice.
         mcApp.InitWhere()
         gsPracticeID = mcMisc.PracticeID
         gsCountryKey = mcMisc.CountryKey
      End If

      ' The person lookup's last-four SSN display, named by its column's place (12054), is the practice misc key 1954.
      If ePref = PreferenceKeyID.mmDispL4SSNOnPLIndByPlace Then ePref = PreferenceKeyID.mmDispL4SSNOnPLInd

      ' 267's catalogue (InitApp) keeps each practice preference cache in its own block of a hundred keys.
      Dim eCache As CacheNameEnum = PracticePrefCache(ePref)
      If eCache <> CacheNameEnum.ngCacheNameUndefined Then
         Return GetPref(eCache, ePref - mcApp.GetBase(eCache) Mod 1000, bFormatRaw, mcApp.GetBase(eCache) Mod 1000)
      End If

      ' Preference IDs are grouped in blocks above 1000, and each block selects a cache. The
      ' block offset is subtracted before the call and passed along for error messages. For
      ' example, ePref 1205 gives iBinaryType 205, which selects the SmartView cache with
      ' number 1005. Values between blocks, such as 2000 to 2099 or 2200 to 3499, fall to the
      ' invalid branch.
      iBinaryType = ePref - 1000
      'Load Practice Pref
      If iBinaryType >= 0 And iBinaryType <= 99 Then  'GraphicalConfigurationDirectory
         GetPracticePref = GetPref(CacheNameEnum.ngPracticePrefCache, ePref, bFormatRaw)

      ElseIf iBinaryType >= 100 And iBinaryType <= 199 Then
         GetPracticePref = GetPref(CacheNameEnum.ngSmartClientCache, ePref - 100, bFormatRaw, 100)

      ElseIf iBinaryType >= 200 And iBinaryType <= 299 Then
         GetPracticePref = GetPref(CacheNameEnum.ngSmartViewCache, ePref - 200, bFormatRaw, 200)

      ElseIf iBinaryType >= 300 And iBinaryType <= 399 Then

         ' This branch returns directly instead of falling through like the others. An empty
         ' value and the text "False" both skip the binary read.
         oGetPracPrefReturnValue = GetPref(CacheNameEnum.ngReportCache, ePref - 300, bFormatRaw, 300)
         '2007-02-01 Report Builder 7 Retrieve binary value from database instead of path to physical file
         If oGetPracPrefReturnValue IsNot Nothing AndAlso (Not oGetPracPrefReturnValue.ToString() = String.Empty And Not oGetPracPrefReturnValue.ToString().Equals("False")) Then  'Empty String or False Strings
            ' Only for preference 1307 is the stored value treated as a path and replaced by
            ' the content DBReadBinary returns for it.
            If ePref = 1307 Then 'getting pref 1307 
               sConfPath = oGetPracPrefReturnValue
               iRet = DBReadBinary(sConfPath, asFileContent)
               oGetPracPrefReturnValue = asFileContent
            End If
         End If
         Return oGetPracPrefReturnValue
         'END Report Builder 7
      ElseIf iBinaryType >= 400 And iBinaryType <= 499 Then
         GetPracticePref = GetPref(CacheNameEnum.ngCSISCache, ePref - 400, bFormatRaw, 400)

      ElseIf iBinaryType >= 500 And iBinaryType <= 599 Then
         GetPracticePref = GetPref(CacheNameEnum.ngOtherPracticeCache, ePref - 500, bFormatRaw, 500)

      ElseIf iBinaryType >= 600 And iBinaryType <= 699 Then
         GetPracticePref = GetPref(CacheNameEnum.ngReportObjectCache, ePref - 600, bFormatRaw, 600)

      ElseIf iBinaryType >= 700 And iBinaryType <= 799 Then
         GetPracticePref = GetPref(CacheNameEnum.ngSecondaryPracticeCache, ePref - 700, bFormatRaw, 700)

      ElseIf iBinaryType >= 800 And iBinaryType <= 899 Then
         GetPracticePref = GetPref(CacheNameEnum.ngSmartPartsPrefCache, ePref - 800, bFormatRaw, 800)

      ElseIf iBinaryType >= 900 And iBinaryType <= 999 Then 'Webfolders preferences
         GetPracticePref = GetPref(CacheNameEnum.ngIpro4CentralizedConfigCache, ePref - 900, bFormatRaw, 900)

      ElseIf iBinaryType >= 1100 And iBinaryType <= 1199 Then 'v5.6 Webfolders preference for user/practice specific app configurations
         GetPracticePref = GetPref(CacheNameEnum.ngWebfolders2PrefCache, ePref - 1100, bFormatRaw, 1100)

      ElseIf iBinaryType >= 2500 And iBinaryType <= 2999 Then  'v5.4 pref id's
         GetPracticePref = GetPref(CacheNameEnum.ngPracticePref54Cache, ePref - 2500, bFormatRaw, 2500)

      ElseIf iBinaryType >= 7000 And iBinaryType <= 7999 Then 'Analytics V7.0 preferences
         GetPracticePref = GetPref(CacheNameEnum.ngAnalyticsPrefCache, ePref - 7000, bFormatRaw, 7000)

      Else
         mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPracPref - Invalid practice preference.  " & _
                           "[ePref = " & ePref & "]", MsgBoxStyle.Exclamation)
         Return Nothing
      End If

   End Function


   '****************************************************************************************************
   '*  Function: GetPref()
   '*
   '*  Purpose:
   '*     Retrieves the raw or formated data of a preference from the given cache.
   '*
   '*  Arguments:
   '*     eCacheName  - IN  - Cache the preference is read from
   '*     lPref       - IN  - Preference number
   '*     bFormatRaw  - IN  - Flag to indicate if the result is to be Formated (T) or Raw(F)
   '*     iOffset     - IN  - Offset added to the preference number in error messages
   '*
   '*  Return Value:
   '*     Object value for the requested preference
   '*****************************************************************************************************
   Private Function GetPref(ByVal eCacheName As CacheNameEnum, ByVal lPref As Integer, ByVal bFormatRaw As Boolean, Optional ByVal iOffset As Short = 0) As Object
      On Error GoTo Err

      If CheckCache(eCacheName) Then
         If bFormatRaw Then
            ' Only the last three digits select the entry in the cache, so 1005 and 2005 read
            ' the same entry. The raw data is read from column 1.
            GetPref = mcApp.GetRawData(eCacheName, lPref Mod 1000, 1)
         Else
            GetPref = mcApp.GetProcessedData(eCacheName, lPref Mod 1000)
         End If
      Else
         mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - CheckCache error.", MsgBoxStyle.Exclamation)
      End If

Exit_Renamed:

      Exit Function

Err:
      ' The offset restores the number the caller passed in. For example, lPref 1005 with
      ' offset 200 is reported as #1205. When the error handler runs, or CheckCache fails, the
      ' function returns Nothing.
      mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetPref - Error retrieving preference for #" & _
                            lPref + iOffset & "." & vbNewLine & vbNewLine & _
                            mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation)
      GoTo Exit_Renamed

   End Function


   '****************************************************************************************************
   '*  Function: GetUserPref()
   '*
   '*  Purpose:
   '*     Wrapper function to figure out if call should be made for a User Preference or a User
   '*     Preference 54X.  Then calls into the GetPref() Function.
   '*
   '*  Arguments:
   '*     ePref       - IN  - Enumuerated ID of the Preference Key Name
   '*     bFormatRaw  - IN  - Flag to indicate if the result is to be Formated (T) or Raw(F)
   '*                         Flag is optional, default is Formated data
   '*
   '*  Return Value:
   '*     Object value for the requested Users' preference
   '*
   '*  Notes:   Globals Modified - None
   '*           Files Accessed -
   '*****************************************************************************************************
   Public Function GetUserPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetUserPref

      Dim iPrefOffset As Integer

      If Not mcApp.AppClassInit Then Return Nothing

      ' Reset the Keys if the UserID, PracticeID, or EntityKey has changed from last time.
      If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()

      'Remember format <piIndex> -> User Pref #1 => User Base(1000) + User(1)=1001
      'Determine if the Pref# falls within the User Base(1000) Range

      iPrefOffset = ePref \ 1000
      ' User preferences must lie in the same thousand block as the user cache base. The 54X
      ' test divides ePref by 7000 and the user base by 2000, and compares those quotients.
      ' Changing either divisor changes which IDs reach ngUserPref54Cache. ePref is passed
      ' unchanged because GetPref keeps only the last three digits.
      If iPrefOffset = mcApp.GetBase(CacheNameEnum.ngUserPrefCache) \ 1000 Then
         If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
         GetUserPref = GetPref(CacheNameEnum.ngUserPrefCache, ePref, bFormatRaw)

         'Determine if the Pref# falls within the User 54X Base(7000) Range
      ElseIf ePref \ 7000 = mcApp.GetBase(CacheNameEnum.ngUserPrefCache) \ 2000 Then
         If mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()
         GetUserPref = GetPref(CacheNameEnum.ngUserPref54Cache, ePref, bFormatRaw)
      Else
         mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetUserPref - Invalid user preference.",
                               MsgBoxStyle.Exclamation)
         Return Nothing
      End If

   End Function

   '****************************************************************************************************
   '*  Function: GetEnterprisePref()
   '*
   '*  Purpose:
   '*     Wrapper function to call into the GetPref() Function.
   '*
   '*  Arguments:
   '*     ePref       - IN  - Enumuerated ID of the Preference Key Name
   '*     bFormatRaw  - IN  - Flag to indicate if the result is to be Formated (T) or Raw(F)
   '*                         Flag is optional, default is Formated data
   '*
   '*  Return Value:
   '*     Object value for the requested Users' preference
   '*
   '*  Notes:   Globals Modified - None
   '*           Files Accessed -
   '*****************************************************************************************************
   Public Function GetEnterprisePref(ByVal ePref As EnterprisePreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetEnterprisePref

      If Not mcApp.AppClassInit Then Return Nothing

      ' Reset the Keys if the PracticeID, or EntityKey has changed from last time.
      If String.IsNullOrEmpty(mcApp.PracticeID) Then mcApp.InitWhere()

      ' No range check is made here, so any ePref is read from the enterprise cache by its last
      ' three digits.
      GetEnterprisePref = GetPref(CacheNameEnum.ngEnterprisePrefCache, ePref, bFormatRaw)

   End Function

   '****************************************************************************************************
   '*  Function: GetASPref()
   '*
   '*  Purpose:
   '*   Wrapper function to call into the GetPref() Function.
   '*
   '*  Arguments:
   '*     ePref       - IN  - Enumuerated ID of the Preference Key Name
   '*     bFormatRaw  - IN  - Flag to indicate if the result is to be Formated (T) or Raw(F)
   '*                         Flag is optional, default is Formated data
   '*
   '*  Return Value:
   '*     Object value for the requested Users' preference
   '*
   '*  Notes:   Globals Modified - None
   '*           Files Accessed -
   '*
   '*****************************************************************************************************
   Public Function GetASPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetASPref

      If Not mcApp.AppClassInit Then Return Nothing

      'Verify Appointment Scheduling Range
      If ePref \ 1000 = mcApp.GetBase(CacheNameEnum.ngAppointmentSchedulingPrefCache) \ 1000 Then
         ' Where keys are reset when either the practice or the user differs from the last
         ' call.
         If mcApp.PracticeID <> mcMisc.PracticeID OrElse _
             mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()

         GetASPref = GetPref(CacheNameEnum.ngAppointmentSchedulingPrefCache, ePref, bFormatRaw)
      Else
         mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment " & _
                                "scheduling preference.", MsgBoxStyle.Exclamation)
         Return Nothing
      End If

   End Function

   '****************************************************************************************************
   '*  Function: GetASTooltipPref()
   '*
   '*  Purpose:
   '*   Wrapper function to call into the GetPref() Function.
   '*
   '*  Arguments:
   '*     ePref       - IN  - Enumuerated ID of the Preference Key Name
   '*     bFormatRaw  - IN  - Flag to indicate if the result is to be Formated (T) or Raw(F)
   '*                         Flag is optional, default is Formated data
   '*
   '*  Return Value:
   '*     Object value for the requested Users' preference
   '*
   '*  Notes:   Globals Modified - None
   '*           Files Accessed -
   '*****************************************************************************************************
   Public Function GetASTooltipPref(ByVal ePref As PreferenceKeyID, Optional ByVal bFormatRaw As Boolean = False) As Object Implements INGEPMCDB.GetASTooltipPref

      If Not mcApp.AppClassInit Then Return Nothing

      ' Determine if the Pref# falls within the Appointment Scheduling Tooltip Base(21000) Range
      'S0729  - Began
      If ePref \ 1000 = mcApp.GetBase(CacheNameEnum.ngASToolTipPrefCache) \ 1000 Then

         ' Or evaluates both comparisons, unlike the OrElse in GetASPref; the outcome is the
         ' same.
         If mcApp.PracticeID <> mcMisc.PracticeID Or _
            mcApp.UserID <> mcMisc.User Then mcApp.InitWhere()

         GetASTooltipPref = GetPref(CacheNameEnum.ngASToolTipPrefCache, ePref, bFormatRaw)
      Else
         mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::GetASPref - Invalid appointment " & _
                            "scheduling tooltip preference.", MsgBoxStyle.Exclamation)
         Return Nothing
      End If

      'S0729  - Ended

   End Function

   ''' <summary>
   ''' Returns -1 when the cache check succeeds and the list is loaded. It returns 0 for an
   ''' unknown mode, and otherwise whatever CheckCache returned.
   ''' </summary>
   Public Function LoadFromCache(ByRef asCacheData(,) As String, ByVal eCacheMode As CacheMode,
                              Optional ByVal vParm1 As Object = Nothing, _
                              Optional ByVal vParm2 As Object = Nothing, _
                              Optional ByVal vParm3 As Object = Nothing) As Short Implements INGEPMCDB.LoadFromCache

      Dim iCacheID As Short
      Dim sParm1 As String
      Dim sParm2 As String
      Dim sParm3 As String


      ' Missing parameters become empty strings. Any other value is converted to String
      ' implicitly.
      If IsNothing(vParm1) Then
         sParm1 = String.Empty
      Else
         sParm1 = vParm1
      End If

      If IsNothing(vParm2) Then
         sParm2 = String.Empty
      Else
         sParm2 = vParm2
      End If

      If IsNothing(vParm3) Then
         sParm3 = String.Empty
      Else
         sParm3 = vParm3
      End If

      iCacheID = 0

      Select Case eCacheMode
         Case CacheMode.ngFromCodeType, _
               CacheMode.ngTranTSFromCodeType, _
               CacheMode.ngTranTSNesByCodeType, _
               CacheMode.ngTrans, _
               CacheMode.ngTransByCodeType, _
               CacheMode.ngTransBySelein, _
               CacheMode.ngTransByStypeAndCodeType, _
               CacheMode.mmCacheModeTranCodeMstr0, CacheMode.mmCacheModeTranCodeMstr1, CacheMode.mmCacheModeTranCodeMstr2, _
               CacheMode.mmCacheModeTranCodeMstr3, CacheMode.mmCacheModeTranCodeMstr4, CacheMode.mmCacheModeTranCodeMstr5, _
               CacheMode.mmCacheModeTranCodeMstr6

            ' Unlike the provider and location branches, transaction-code modes do not reset
            ' where keys when the practice changes.
            iCacheID = CheckCache(CacheNameEnum.ngTransTypeCache)

            ' CheckCache signals success with -1, which is True in Visual Basic. GetPref relies
            ' on that when it tests the result as a Boolean.
            If iCacheID = -1 Then
               mcApp.LoadTranCodeMstr(asCacheData, eCacheMode, sParm1, sParm2, sParm3)
            Else
               mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation)
            End If

         Case CacheMode.ngRenderingProviders, _
               CacheMode.ngOrderingProviders

            If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

            If eCacheMode = CacheMode.ngRenderingProviders Then
               iCacheID = CheckCache(CacheNameEnum.ngRenderingProviderCache)
            Else
               iCacheID = CheckCache(CacheNameEnum.ngProviderCache2)
            End If

            If iCacheID = -1 Then
               mcApp.LoadRenderingProviders(asCacheData, eCacheMode)
            Else
               mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation)
            End If
         Case CacheMode.ngLoadLocations

            If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

            iCacheID = CheckCache(CacheNameEnum.ngLocationCache)
            If iCacheID = -1 Then
               mcApp.LoadLocations(asCacheData, eCacheMode)
            Else
               mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation)
            End If

         Case CacheMode.ngLoadSchedulingLocations

            If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

            iCacheID = CheckCache(CacheNameEnum.ngAppointmentSchedulingStatusLocationCache)

            If iCacheID = -1 Then
               mcApp.LoadSchedulingLocations(asCacheData, eCacheMode)
            Else
               mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation)
            End If

         Case CacheMode.ngLoadPreferredLocations

            If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

            iCacheID = CheckCache(CacheNameEnum.ngEmployeeLocationCache)

            If iCacheID = -1 Then
               mcApp.LoadPreferredLocations(asCacheData, eCacheMode)
            Else
               mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation)
            End If

         Case CacheMode.ngLoadPreferredSchedulingLocations

            If mcApp.PracticeID <> mcMisc.PracticeID Then mcApp.InitWhere()

            iCacheID = CheckCache(CacheNameEnum.ngEmployeeSchedulingStatusLocationCache)

            If iCacheID = -1 Then
               mcApp.LoadPreferredSchedulingLocations(asCacheData, eCacheMode)
            Else
               mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - CheckCache error.", MsgBoxStyle.Exclamation)
            End If

         Case Else
            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::LoadFromCache - Invalid Cache Mode.", MsgBoxStyle.Exclamation)

      End Select

      LoadFromCache = iCacheID

   End Function


   ''' <summary>
   ''' Returns the text after the last backslash, or the whole string when there is none. An
   ''' empty or Nothing path is returned unchanged, and forward slashes are not treated as
   ''' separators.
   ''' </summary>
   Private Function GetFileName(ByVal sFilePath As String) As String

      Dim sName As String
      Dim sPath As String
      Dim iPosition As Short
      Dim iSeperator As Short

      sPath = String.Empty
      sName = String.Empty

      If Len(sFilePath) > 0 Then
         sPath = sFilePath

         iPosition = 0
         iSeperator = InStr(1, sPath, "\", CompareMethod.Binary)
         Do While iSeperator
            iPosition = iSeperator
            iSeperator = InStr(iSeperator + 1, sPath, "\", CompareMethod.Binary)
         Loop

         ' For example, "C:\a\b.txt" has its last backslash at position 5 of 10, so Right takes
         ' 5 characters and returns "b.txt".
         sName = Right(sPath, Len(sFilePath) - iPosition)

      Else
         sName = sFilePath

      End If

      GetFileName = sName

   End Function

   '****************************************************************************************************
   '*  Function: FormatQuotes()
   '*
   '*  Purpose: Cover method to the common function in the ODBC module.
   '*
   '*
   '*  Arguments:
   '*     sInput  - IN  - String to be formated
   '*     iFormat - IN  - Format to apply to the string
   '*
   '*  Return Value:
   '*     Formated string
   '*
   '*  Notes:
   '*****************************************************************************************************
   Public Function FormatQuotes(ByVal sInput As String, ByVal iFormat As TransTypeFormat) As String Implements INGEPMCDB.FormatQuotes

      FormatQuotes = FormatQuotesBase(sInput, iFormat)

   End Function

   Public Sub ResetCache(ByVal eCacheID As PrefCacheID) Implements INGEPMCDB.ResetCache

      mcApp.ResetCache(eCacheID)

   End Sub

#Region "Methods to set/get column properties"

   '****************************************************************************************************
   '*  Function: DBWriteBinarySQL()
   '*
   '*  Purpose:
   '*    Executes the given SQL statement and passes the content of the file to it as a binary
   '*    parameter.
   '*
   '*  Arguments:
   '*    sSQL             - IN - SQL statement, inserting a SQL or updating a SQL statement
   '*    sFile            - IN - path to long file, one character long and greater
   '*    bSuppressStatus  - IN - Flag to suppress the floating status for long files
   '*
   '*  Return Value:
   '*     -1 on success.
   '*      0 on failure.
   '*
   '*  Notes:
   '*****************************************************************************************************
   Public Function DBWriteBinarySQL(ByVal sSQL As String, ByVal sFile As String, Optional ByVal bSuppressStatus As Boolean = True) As Integer _
   Implements INGEPMCDB.DBWriteBinarySQL
      Dim iMousePointer As Short
      Dim iHstmt As Integer
      Dim iLoop3 As Integer
      Dim asBLOB() As Byte
      Dim bLongFile As Boolean
      Dim iFileNum As Short
      Dim iRetCode As Short = -1
      Dim iFileSize As Integer = 0
      Dim bLockTaken As Boolean = False

      ' If this a distributed app, pass it over.
      If moParent.IsDistributed AndAlso Not moParent.IsServerSide Then
         ' A distributed client forwards the write to the remote instance. If that call throws,
         ' the object switches itself to non-distributed, reinitialises the environment, and
         ' falls through to the local write below.
         Try
            DBWriteBinarySQL = moParent.RemoteDB.DBWriteBinarySQL(sSQL, sFile, bSuppressStatus)
            Exit Function
         Catch ex As Exception
            CheckRemotingException(ex)
            moParent.IsDistributed = False
            moParent.DBInitEnvironment()
         End Try
      End If

      Try

         DBMousePointer(True, iMousePointer)

         ' FileLen throws if the file is missing. That exception is caught below and the
         ' function returns 0.
         iFileSize = FileLen(sFile)

         ' The floating status is used only for files over 40000 bytes, when the caller passed
         ' bSuppressStatus = False and silent mode is off.
         If iFileSize > 40000 And Not bSuppressStatus Then
            bLongFile = True
            If Not mcMisc.SilentMode Then
               With mcFloatingStatus
                  .FloatingCaption = "Saving File to Database (bytes)..."
                  .MaxRecValue = iFileSize
                  .Go()
               End With
            End If
         Else
            bLongFile = False
         End If

         ' The lock serialises use of the shared mDbCommand and macConstants entries.
         ' bLockTaken is set by Monitor.Enter itself, so the Finally block releases the lock
         ' only if it was actually acquired.
         Monitor.Enter(mobjLock, bLockTaken)

         macConstants(meConnectionID).Hstmt = iHstmt

         If (iRetCode = -1) Then

            If iRetCode = -1 Then

               iRetCode = DBExecDirect(iHstmt, sSQL, "DBWriteBinary SQlExecDirect sSQL = " & sSQL)

               ' If this isn't working, just dump the file into a byte array, and pass the whole array up
               ' to the Database
               If iRetCode = -1 Then
                  Dim Parm As DbParameter = New SqlParameter
                  OpenConnection()
                  mDbCommand.Parameters.Clear()
                  mDbCommand.Parameters.Add(Parm)
                  Parm.DbType = System.Data.DbType.Binary
                  Dim asMasterBLOB() As Byte
                  Dim iMasterBlobOffset As Integer
                  asMasterBLOB = Nothing
                  iMasterBlobOffset = 0
                  If iRetCode = -1 Then
                     iFileNum = FreeFile()
                     FileOpen(iFileNum, sFile, OpenMode.Binary, OpenAccess.Read)
                     Dim iNumLoops As Integer
                     Dim iNumberOver As Integer
                     ' The file is split into whole 10000-byte blocks plus a remainder. For
                     ' example, 25000 bytes gives iNumLoops = 2 and iNumberOver = 5000.
                     iNumLoops = CInt(iFileSize \ 10000)
                     iNumberOver = CInt(iFileSize Mod 10000)
                     If (iNumberOver = 0) And (iNumLoops = 0) Then
                        ReDim asBLOB(1)
                        asBLOB(0) = 0
                        asMasterBLOB = New Byte() {}
                     ElseIf iNumberOver > 0 Then
                        ' The remainder is read first and the full blocks after it. Binary-mode
                        ' FileGet reads sequentially, and each chunk is appended at
                        ' iMasterBlobOffset, so asMasterBLOB still holds the bytes in file
                        ' order. For 25000 bytes the offsets run 0, 5000, 15000, ending at
                        ' 25000.
                        ReDim asBLOB(iNumberOver - 1)
                        FileGet(iFileNum, asBLOB)
                        ' Now read into asMaster, starting at the end
                        ReDim Preserve asMasterBLOB(iMasterBlobOffset + iNumberOver - 1)
                        Array.Copy(asBLOB, 0, asMasterBLOB, iMasterBlobOffset, iNumberOver)
                        iMasterBlobOffset += iNumberOver
                     End If
                     ReDim asBLOB(9999)
                     For iLoop3 = 1 To iNumLoops
                        If bLongFile Then
                           If Not mcMisc.SilentMode Then
                              ' The percentage is scaled to 99 so that 100 is reached only
                              ' after the last block. For a 25000-byte file, the first block
                              ' reports CInt(10000 * 99 / 25000) = 40.
                              mcFloatingStatus.FloatingStatus(CInt((CLng(iLoop3) * 10000 * 99) / iFileSize), iLoop3 * 10000)
                           End If
                        End If
                        FileGet(iFileNum, asBLOB)
                        ' Now read into asMaster, starting at the end
                        ReDim Preserve asMasterBLOB(iMasterBlobOffset + 10000 - 1)
                        Array.Copy(asBLOB, 0, asMasterBLOB, iMasterBlobOffset, 10000)
                        iMasterBlobOffset += 10000
                     Next
                     If bLongFile Then
                        If Not mcMisc.SilentMode Then mcFloatingStatus.FloatingStatus(100, iFileSize)
                     End If
                     FileClose(iFileNum)
                     iFileNum = 0
                     Dim iRstat As Short = 0
                     Parm.Value = asMasterBLOB
                     Dim sDbmsParamPrefix As String = String.Empty
                     If moParent.DBMS = DBMSList.ngSqlServer Then
                        sDbmsParamPrefix = "@"
                     Else
                        sDbmsParamPrefix = ":"
                     End If
                     ' Every "?" in the command text is rewritten to the named parameter,
                     ' "@BLOB" for SQL Server and ":BLOB" for any other DBMS. The statement
                     ' must therefore contain "?" only as the binary placeholder.
                     mDbCommand.CommandText = mDbCommand.CommandText.Replace("?", sDbmsParamPrefix & "BLOB")
                     Parm.ParameterName = "BLOB"
                     Parm.Direction = ParameterDirection.Input
                     ' Size is the total number of bytes copied into asMasterBLOB, which equals
                     ' the file length.
                     Parm.Size = iMasterBlobOffset
                     OpenConnection()
                     ' Prepare is called only for text commands; other command types execute
                     ' unprepared.
                     If mDbCommand.CommandType = CommandType.Text Then
                        mDbCommand.Prepare()
                     End If

                     mDbCommand.ExecuteNonQuery()
                     LogDBInfo()
                  End If
               End If
            End If
         End If

         ' On the success path the value returned is whatever DBEndTrans returns, not a fixed
         ' -1.
         iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")

         ' The connection switches back to primary only on the success path; the Catch block
         ' leaves meConnectionID unchanged.
         If meImageStorage = ImageStorageType.ngImageStorageAlternateDSN Then
            meConnectionID = ConnectionType.ngConnectionPrimary
         End If

      Catch ex As Exception
         LogDBError(ex)
         mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBWriteBinarySQL - " & Err.Description, MsgBoxStyle.Exclamation, "DBWriteBinaryGenericError")
         iRetCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBWriteBinary")

         iRetCode = 0
      Finally
         DBMousePointer(False, iMousePointer)
         If iFileNum <> 0 Then FileClose(iFileNum)
         If bLockTaken Then Monitor.Exit(mobjLock)

         ' Return code is 0 on error, -1 on success
         DBWriteBinarySQL = iRetCode
         CloseConnection()
      End Try

   End Function

   Public Function StripLeadingZeros(ByVal sInput As String) As String Implements INGEPMCDB.StripLeadingZeros
      StripLeadingZeros = modODBC.StripLeadingZeros(sInput)
   End Function

   ''' <summary>
   ''' The operator is padded with spaces so it can be placed directly between two SQL
   ''' expressions.
   ''' </summary>
   Public Function GetDBConcat() As String Implements INGEPMCDB.GetDBConcat
      If DBMS = DBMSList.ngOracle Then
         Return " || "
      Else
         Return " + "
      End If
   End Function

   ''' <summary>
   ''' Both arguments are inserted as raw SQL text without quoting, so callers must pass valid
   ''' expressions. For example, ("x", "7") gives " MOD(x,7) " on Oracle and " x % 7 " elsewhere.
   ''' </summary>
   Public Function GetDBMod(ByVal sDividend As String, ByVal sDivisor As String) As String Implements INGEPMCDB.GetDBMod
      If DBMS = DBMSList.ngOracle Then
         Return " MOD(" & sDividend & "," & sDivisor & ") "
      Else
         Return " " & sDividend & " % " & sDivisor & " "
      End If
   End Function

#End Region

End Class
