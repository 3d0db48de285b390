' Drives a search-ahead lookup built from caller-supplied controls: a masked text box, a list box,
' a timer, an optional drop button, and an optional spread grid for contract or SIM exception
' details. Callers set TextBox, ListBox and Timer, call SetDefault, set Columns and the Trans*
' query parts, then call Go; the public handlers here take the key, focus, click and timer events
' the caller passes on. Keystrokes go through ProcessKey into msSearchText and are matched against
' the loaded rows. When nothing matches, the timer is armed so TimerEvent runs SQL, which builds a
' LIKE query in mcTrans and loads the results into the list. UpdateText then autocompletes the
' text box from the current row, and ProcessCallback notifies the caller form. mbEnabled is
' cleared during reads and modal messages so re-entrant events are ignored, and after SetDefault
' mcListBox and mobjListBox refer to the same list box.
Imports System.Drawing
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.App
Partial Public Class MITAREXSearch

    ''' <summary>
    ''' Shared helpers. mcMisc supplies message boxes, string parsing and the search-ahead delay,
    ''' and mcODBC runs every query and supplies quoting, DBMS type and preferences. Both must be
    ''' set through a constructor, InitCom or the MMMisc/MMODBC properties before SetDefault or any
    ''' search runs.
    ''' </summary>
    Private mcMisc As MITAREXMisc
    Private mcODBC As NGEPMCDB

    ''' <summary>
    ''' Modes passed to SQL. Find and FindFromText search on msSearchText and only clear the list
    ''' when it is empty. ReadAlways searches even on empty text. Count fills mlCount, and
    ''' LoadEntireList reads every row up to ShowAllMaxRecords. FindFromText differs from Find only
    ''' in that it sizes the list without dropping it.
    ''' </summary>
    Const mmSQLFind As Short = 0
    Const mmSQLFindFromText As Short = 1
    Const mmSQLCount As Short = 2
    Const mmSQLReadAlways As Short = 3
    Const mmSQLLoadEntireList As Short = 4

    ''' <summary>
    ''' Caller-supplied controls: the text box being typed into, an optional drop button, the list
    ''' box that shows results, and a timer this class enables and disables to delay searches.
    ''' mctlButton, mctlTimer, mctlFormCancel and mfrmCaller are typed Object, so their members are
    ''' bound late and resolved at run time.
    ''' </summary>
    Private mctlTextBox As MITAREXMaskedTextBoxEx
    Private mctlButton As Object
    Private mobjListBox As MITAREXListBox
    Private mctlTimer As Object
    Private mctlFormCancel As Object
    Private mfrmCaller As Object

    ''' <summary>
    ''' Created separately by the constructor or InitCom. SetDefault replaces it with mobjListBox,
    ''' so from then on both names refer to one list box, and the getters that read mcListBox see
    ''' the caller's list.
    ''' </summary>
    Private mcListBox As MITAREXListBox
    ''' <summary>
    ''' Query description shared by every SQL call and by LoadSpreadContract. Each build starts with
    ''' Init, so nothing from an earlier query carries over by design of the call order.
    ''' </summary>
    Private mcTrans As MITAREXTransType

    ''' <summary>
    ''' 1x1 placeholders that SetDefault loads with the hidden-row picture used by delete indicators
    ''' and the marker shown on the search column's header.
    ''' </summary>
    Private pHide As Image = New Bitmap(1, 1)
    Private pSearchColumn As Image = New Bitmap(1, 1)

    ' Contract Spread Settings
    Private mctlSpread As Object
    Private mctlChkExceptionOnly As Object
    Private mctlChkIncludePast As Object

    ''' <summary>
    ''' Created in SetDefault. pCheck marks Y cells in the contract spread, pDefaultCheck marks Y
    ''' cells in check-indicator list columns, and pRiskDiag is a 16x16 crop of its loaded image.
    ''' </summary>
    Private pCheck, pDefaultCheck, pRiskDiag As Image

    '* Private Variables
    '*
    '***********************************************************************************************************************
    Private mtmrLostFocus As System.Windows.Forms.Timer
    ''' <summary>
    ''' Set by ShowListBox so that ListBoxMouseMove ignores the first mouse move after the list
    ''' opens; cleared by that mouse move.
    ''' </summary>
    Private mbMattHack As Boolean
    ''' <summary>
    ''' 1-based array indexed (column, row), filled by the count query and by both spread loaders.
    ''' Each fill overwrites it, so it only ever holds the latest result.
    ''' </summary>
    Private masSQLData(,) As String
    ''' <summary>
    ''' Place-of-service list loaded when ExceptionMode is set to SIM. Index (1, i) holds the
    ''' display text and (2, i) the code, with items starting at i = 1. Both POS lookup members scan
    ''' it.
    ''' </summary>
    Private masSQLComboData(,) As String
    ''' <summary>
    ''' Base where clause for the main select. When set it must begin with its own Where keyword,
    ''' because SQL appends " and " plus the LIKE filter to it; the second and third bases follow
    ''' the same rule inside their union parts.
    ''' </summary>
    Private msTransWhereBase As String
    Private msTransTables As String
    Private msTransColumns As String
    Private msTransWhereBase2 As String
    Private msTransWhereBase3 As String
    Private msTransTables2 As String
    Private msTransTables3 As String
    Private msTransColumns2 As String
    Private msTransColumns3 As String
    ''' <summary>
    ''' Records per find, 50 after SetDefault; Go also uses twice this value as the threshold for
    ''' preloading. The field is Short behind an Integer property, so values above 32767 overflow on
    ''' assignment.
    ''' </summary>
    Private miTransMaxRecords As Short
    ''' <summary>
    ''' Limit for the load-entire-list query. 0 means no limit and requests a pre-count; a positive
    ''' value caps the read and switches mbLoadEntireList off after the load.
    ''' </summary>
    Private miShowAllMaxRecords As Short
    ''' <summary>
    ''' Per-column formats copied into mcTrans.FormatCol for 1-based indices 1 to Columns. The array
    ''' holds indices 0 to 50, so at most 50 columns can be formatted.
    ''' </summary>
    Private maiTransFormat(50) As Short
    ''' <summary>
    ''' Zero-based list column whose text is searched, shown in the text box and used for ordering.
    ''' A left click on cell content in the list changes it.
    ''' </summary>
    Private miSearchColumn As Short
    ''' <summary>
    ''' Added to the position used to pick the search column name out of msTransColumns in the find
    ''' modes only. The union column names, the load-entire-list mode and the ORDER BY position
    ''' ignore it.
    ''' </summary>
    Private miSearchOffset As Short
    ''' <summary>
    ''' -1 orders by the search column. Otherwise this zero-based index plus 1 becomes the ORDER BY
    ''' position.
    ''' </summary>
    Private miOrderColumn As Short = -1
    ''' <summary>
    ''' Set only by SQL(mmSQLCount), which the Count property and Go's preload run.
    ''' </summary>
    Private mlCount As Integer
    Private miLastKey As Short
    ''' <summary>
    ''' The text the next query searches for. ProcessKey, Text, RefreshByKeyed, Refresh, SearchList,
    ''' Go and TimerEvent set it, and UpdateText uses its length to decide how much of the text box
    ''' stays unselected.
    ''' </summary>
    Private msSearchText As String
    Private miTextListHeightOffset As Short
    ''' <summary>
    ''' Whether a combo-style search drops its list when results arrive. Go copies it into
    ''' mbSaveAutoDropList, and leaving the text box restores it from there, since TextBoxGotFocus
    ''' switches it off for a moment.
    ''' </summary>
    Private mbAutoDropList As Boolean
    Private mbSaveAutoDropList As Boolean

    ''' <summary>
    ''' Per-column settings sized by the Columns setter. The sizable flags let SizeListBox compute
    ''' widths, the width array holds fixed widths that ListBoxColumnSize re-applies, and the two
    ''' indicator arrays turn Y text into pictures after each load.
    ''' </summary>
    Private mabColumnSizable() As Boolean
    Private maiColumnWidth() As Short
    Private mabColumnDeleteInd() As Boolean
    Private mabColumnWithCheckInd() As Boolean
    ''' <summary>
    ''' 0 (mmStyleCombo) drops the list below the text box on demand; 1 (mmStyleTextList) lays the
    ''' list out permanently under the text box with its header.
    ''' </summary>
    Private miStyle As Short
    ''' <summary>
    ''' Rows the list shows at once. It is the step for PageUp and PageDown and caps the drop-down
    ''' height in OptimizeSizeAndPosition.
    ''' </summary>
    Private miListItems As Integer
    Private miSearchMode As Short
    Private mbSelectFromList As Boolean
    Private mbAutoSizeListWidth As Boolean
    ''' <summary>
    ''' SizeListBox sizes the list only while this is False and sets it afterwards. The Width setter
    ''' clears it when the text box grows wider than the list.
    ''' </summary>
    Private mbSizedOnce As Boolean
    ''' <summary>
    ''' Width computed by SizeListBox. OptimizeSizeAndPosition prefers it over the list's current
    ''' width when it is not 0.
    ''' </summary>
    Private miSaveWidth As Short
    Private miBorder As Short
    ''' <summary>
    ''' Text at the moment focus arrived; Changed compares the current text against it.
    ''' </summary>
    Private msSaveText As String
    Private miPredefined As Short
    ''' <summary>
    ''' True from the first TextBoxGotFocus until DoLostFocus finishes, so the focus-entry work runs
    ''' once per focus stay.
    ''' </summary>
    Private mbSearchFocus As Boolean
    ''' <summary>
    ''' Compared with the cancel form's handle in DoLostFocus and FormQueryUnload.
    ''' </summary>
    Private mlLastHwnd As Integer
    Private miColHeaderAppearance As Short
    Private mbAutoSizeAndPositionListBox As Boolean
    Private mbSearchCallback As Boolean
    Private mbTransSelectDistinct As Boolean
    ''' <summary>
    ''' Public Enabled flag and also a re-entry guard: SQL clears it while a read or a no-match
    ''' message runs, and every event handler here returns at once while it is False.
    ''' </summary>
    Private mbEnabled As Boolean
    ''' <summary>
    ''' When True the list holds the full result set and typing searches within it instead of
    ''' querying the database.
    ''' </summary>
    Private mbLoadEntireList As Boolean
    Private mbBypassCount As Boolean
    Private miOldColNum As Short
    Private mbListBoxKeepFocus As Boolean
    Private miTextBoxLeftOffset As Short
    Private miTextBoxTopOffset As Short
    ''' <summary>
    ''' With PreLoad set, Go marks the list as fully loaded without running any query.
    ''' </summary>
    Private mbBypassSQL As Boolean
    ''' <summary>
    ''' When set, Go counts the rows and loads them all at once if the count is small enough.
    ''' </summary>
    Private mbPreLoad As Boolean
    Private mbSuppressNoMatchMsg As Boolean
    ''' <summary>
    ''' Each adds a UNION with the second (mbTransUnion) or third (mbTransUnion2) table set to every
    ''' query mode.
    ''' </summary>
    Private mbTransUnion As Boolean
    Private mbTransUnion2 As Boolean
    ''' <summary>
    ''' When set, the caller's callback also runs every time the list closes.
    ''' </summary>
    Private mbCallbackListClose As Boolean
    Private mbCitrixKludge As Boolean
    ''' <summary>
    ''' -1 shows the search column in the text box; any other value makes UpdateText show this
    ''' column instead.
    ''' </summary>
    Private miDisplayColumn As Short = -1
    ''' <summary>
    ''' Lets SearchList query the database when the loaded list has no match.
    ''' </summary>
    Private mbSearchListForceRead As Boolean = False
    ''' <summary>
    ''' Library and exception IDs the spread loaders filter on. With no exception ID the spread is
    ''' only cleared and repositioned.
    ''' </summary>
    Private msTransLibID As String
    Private msTransExceptionID As String
    ''' <summary>
    ''' Tab-separated place-of-service texts built in the ExceptionMode setter; Nothing in contract
    ''' mode or when the list is empty.
    ''' </summary>
    Private msSIMComboString As String
    ''' <summary>
    ''' Chooses ApplyColumnWithCheckIndKeepYNInd over ApplyColumnWithCheckInd after each load.
    ''' </summary>
    Private mbAllLocationMode As Boolean

    Private msTransOrderBy2 As String

    ''' <summary>
    ''' -1 turns off the risk picture column; otherwise this zero-based column is turned into
    ''' pictures after find-mode reads only, not after a full load.
    ''' </summary>
    Private miRiskDiagColumn As Short = -1

    ''' <summary>
    ''' Mirrored onto whichever list box exists by the IgnoreSearchEvents setter.
    ''' </summary>
    Private mbIgnoreSearchEvents As Boolean

    ''' <summary>
    ''' Chooses which spread loader SQL calls after a read when Spread is set, and whether the
    ''' place-of-service list is loaded; the default 0 matches neither, so no spread is loaded.
    ''' </summary>
    Public Enum ExceptionModes
        ngExModeSIM = 1
        ngExModeContract = 2
    End Enum

    ''' <summary>
    ''' Spread column numbers for the contract loader. Each fee row fills two spread rows that share
    ''' these columns, one for non-facility and one for facility values.
    ''' </summary>
    Public Enum ExDtlConSpreadCols
        ngExDtlConKey = 1
        ngExDtlConCPT4 = 2
        ngExDtlConEffDate = 3
        ngExDtlConExpDate = 4
        ngExDtlConAuthReq = 5
        ngExDtlConRefReq = 6
        ngExDtlConFacility = 7
        ngExDtlConExAllowed = 8
        ngExDtlConExParPerc = 9
        ngExDtlConExParReimb = 10
        ngExDtlConExNonParPerc = 11
        ngExDtlConExNonParReimb = 12
        ngExDtlConExAuthReq = 13
        ngExDtlConExRefReq = 14
        ngExDtlConExCopayPerc = 15
        ngExDtlConExCopayAmount = 16
        ngExDtlConExFacAllowed = 17
        ngExDtlConExFacParPerc = 18
        ngExDtlConExFacParReimb = 19
        ngExDtlConExFacNonParPerc = 20
        ngExDtlConExFacNonParReimb = 21
        ngExDtlConExFacAuthReq = 22
        ngExDtlConExFacRefReq = 23
        ngExDtlConExFacCopayPerc = 24
        ngExDtlConExFacCopayAmount = 25
    End Enum

    ''' <summary>
    ''' Spread column numbers for the SIM loader, in the same order as its select list, so select
    ''' position n lands in spread column n.
    ''' </summary>
    Public Enum ExDtlSIMSpreadCols
        ngExDtlSIMKey = 1
        ngExDtlSIMSIM = 2
        ngExDtlSIMSIMDesc = 3
        ngExDtlSIMCPT4 = 4
        ngExDtlSIMEffDate = 5
        ngExDtlSIMExpDate = 6
        ngExDtlSIMNonFacAmount = 7
        ngExDtlSIMFacAmount = 8
        ngExDtlSIMExNonFacAmount = 9
        ngExDtlSIMExFacAmount = 10
        ngExDtlSIMExPOS = 11
        ngExDtlSIMExMod1 = 12
        ngExDtlSIMExMod2 = 13
        ngExDtlSIMExRevCode = 14
    End Enum

    Private mbRevmoveConcatSymbol As Boolean    ' remove concat symbol from column when searching
    ''' <summary>
    ''' When not empty, Go puts it in the text box and searches at once through TimerEvent.
    ''' </summary>
    Private msInitTextValue As String = String.Empty
    ''' <summary>
    ''' Replace the column name parsed from msTransColumns in the find modes. The first applies to
    ''' any search column; the others apply only when SearchColumn is 2, 3 or 4, and later ones win
    ''' over earlier ones.
    ''' </summary>
    Private msExplicitSearchCol As String = String.Empty
    Private msExplicitSearchCol2 As String = String.Empty
    Private msExplicitSearchCol3 As String = String.Empty
    Private msExplicitSearchCol4 As String = String.Empty
    ''' <summary>
    ''' Set when a typed key finds no match in the loaded list; the next TimerEvent then searches
    ''' the fresh rows again and selects the match.
    ''' </summary>
    Private msReload As Boolean
    ''' <summary>
    ''' Search text of the last find, after underscore escaping; blank after a full load.
    ''' </summary>
    Private msLastSearchItem As String
    ''' <summary>
    ''' Used by ButtonClick in place of the text box text and search column when choosing the row to
    ''' select after opening the list.
    ''' </summary>
    Private msSearchOverideText As String
    Private msSearchOverideColumn As String
    ''' <summary>
    ''' Lets the find modes query even when the search text is empty.
    ''' </summary>
    Private mbRecall As Boolean
    Private meExMode As ExceptionModes
    ' for NON-Auto-Drop List search (no dropdown, just properties)
    Private WithEvents tmrCheckLostFocus As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Set by ListBoxItemChange so the next UpdateText keeps the text box content instead of
    ''' clearing it.
    ''' </summary>
    Private mbListBoxClicked As Boolean = False
    ''' <summary>
    ''' CloseListBoxForm hides mfrm when it is set; mbGotVisible records that the list has been
    ''' shown, so a later hide closes it only once.
    ''' </summary>
    Private mfrm As Form
    Private mbGotVisible As Boolean = False

    ''' <summary>
    ''' Initializes Search with required components
    ''' </summary>
    ''' <param name="oMisc">Miscellaneous Component</param>
    ''' <param name="oODBC">Data Component</param>
    ''' <remarks></remarks>

    Public Sub InitCom(oMisc As MITAREXMisc, oODBC As NGEPMCDB)
        ' Puts back the -1 and False defaults that the field initializers set, then builds the
        ' private list box and query object that SetDefault later replaces or reuses.
        miDisplayColumn = -1
        miOrderColumn = -1
        mbSearchListForceRead = False
        miRiskDiagColumn = -1
        mcMisc = oMisc
        mcODBC = oODBC
        mcListBox = New MITAREXListBox()
        mcListBox.Init(mcMisc, mcODBC)
        mcTrans = New MITAREXTransType()
    End Sub

    ''' <summary>
    ''' Constructor used with Com Init Call
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Leaves mcMisc, mcODBC and mcListBox unset; InitCom or the MMMisc and MMODBC properties
        ' must supply them before SetDefault.
        mcTrans = New MITAREXTransType()
    End Sub

    ''' <summary>
    ''' Constructor,  Call the Init with Com APIs instead of using this call.
    ''' </summary>
    ''' <param name="oMisc">Miscellaneous Component </param>
    ''' <param name="oODBC">Data Component</param>
    ''' <remarks></remarks>
    Public Sub New(oMisc As MITAREXMisc, oODBC As NGEPMCDB)
        ' Same setup as InitCom without resetting the column defaults, which the field
        ' initializers already hold for a new instance.
        mcMisc = oMisc
        mcODBC = oODBC
        mcListBox = New MITAREXListBox
        mcListBox.Init(mcMisc, mcODBC)
        mcTrans = New MITAREXTransType
    End Sub

    Public Property RecallPlan As Boolean
        Get
            Return mbRecall
        End Get
        Set(value As Boolean)
            mbRecall = value
        End Set
    End Property

    Public Property InitTextValue As String
        Get
            Return msInitTextValue
        End Get
        Set(ByVal value As String)
            msInitTextValue = value
        End Set
    End Property

    Public WriteOnly Property ExplicitSearchCol As String
        Set(ByVal value As String)
            msExplicitSearchCol = value
        End Set
    End Property
    Public WriteOnly Property ExplicitSearchCol2 As String
        Set(ByVal value As String)
            msExplicitSearchCol2 = value
        End Set
    End Property
    Public WriteOnly Property ExplicitSearchCol3 As String
        Set(ByVal value As String)
            msExplicitSearchCol3 = value
        End Set
    End Property
    Public WriteOnly Property ExplicitSearchCol4 As String
        Set(ByVal value As String)
            msExplicitSearchCol4 = value
        End Set
    End Property
    Private Sub tmrLostFocus_Tick(sender As System.Object, e As System.EventArgs)
    End Sub
    Public Property MMMisc As MITAREXMisc
        Get
            Return mcMisc
        End Get
        Set(ByVal value As MITAREXMisc)
            ' The value is pushed to the list box only when one has been assigned; the ListBox
            ' setter copies it over when the list arrives later, so either order works.
            mcMisc = value
            'listbox gets initialized before COM and Misc component are setup so we need to check for nothing
            If Me.ListBox IsNot Nothing Then
                Me.ListBox.MMMisc = value
            End If
        End Set
    End Property
    Public Property MMODBC As NGEPMCDB
        Get
            Return mcODBC
        End Get
        Set(ByVal value As NGEPMCDB)
            mcODBC = value
            'listbox gets initialized before COM ODBC component and Misc component are setup so we need to check for nothing
            If Me.ListBox IsNot Nothing Then
                Me.ListBox.MMODBC = value
            End If
        End Set
    End Property
    Public Property TransLibID As String
        Get
            Return msTransLibID
        End Get
        Set(ByVal value As String)
            msTransLibID = value
        End Set
    End Property
    Public Property TransExceptionID As String
        Get
            Return msTransExceptionID
        End Get
        Set(ByVal value As String)
            msTransExceptionID = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes mobjListBox, so the ListBox property must be set first.
    ''' </summary>
    Public Property ListIndex() As Integer
        Get
            Return (mobjListBox.ListIndex)
        End Get
        Set(ByVal value As Integer)
            ' inits list box if list index was set to -1
            ' added so you do not have to load list box for all transaction searches (programmer flexibility)
            If value = -1 Then
                ' -1 is not passed through: the index goes to row 0 and, when rows exist, row 0 is
                ' deselected, leaving the list positioned but with nothing chosen.
                mobjListBox.ListIndex = 0 'init
                If ListCount > 0 Then               ' set list selected if list count > 0 , make code backwards compatible 
                    mobjListBox.Selected(0) = False
                End If
            Else
                mobjListBox.ListIndex = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Must be set before SetDefault. Destroying the text box's handle runs the same lost-focus
    ''' work as leaving it, through TextBoxLostFocus.
    ''' </summary>
    Public WriteOnly Property TextBox() As MITAREXMaskedTextBoxEx
        Set(ByVal value As MITAREXMaskedTextBoxEx)
            mctlTextBox = value
            AddHandler mctlTextBox.HandleDestroyed, AddressOf mctlTextBox_LostFocus
        End Set
    End Property

    Private Sub mctlTextBox_LostFocus(sender As System.Object, e As System.EventArgs)
        TextBoxLostFocus()
    End Sub

    ''' <summary>
    ''' Late-bound timer using Enabled and Interval. SetDefault sets its interval from
    ''' mcMisc.SearchAheadDelay, or 250 when that delay is 0.
    ''' </summary>
    Public WriteOnly Property Timer As Object
        Set(ByVal value As Object)
            mctlTimer = value
        End Set
    End Property

    Public Property OverrideSearchText As String
        Get
            Return msSearchOverideText
        End Get
        Set(ByVal value As String)
            msSearchOverideText = value
        End Set
    End Property

    Public Property OverrideSearchColumn As String
        Get
            Return msSearchOverideColumn
        End Get
        Set(ByVal value As String)
            msSearchOverideColumn = value
        End Set
    End Property

    ''' <summary>
    ''' Alias of Timer for callers that use this name.
    ''' </summary>
    Public WriteOnly Property TimerCtl() As Object
        Set(ByVal value As Object)
            Timer = value
        End Set
    End Property

    Public WriteOnly Property Button() As Object
        Set(ByVal value As Object)
            mctlButton = value
        End Set
    End Property

    Public Property ListBox() As MITAREXListBox
        Get
            Return mobjListBox
        End Get
        Set(ByVal value As MITAREXListBox)
            ' IgnoreSearchEvents is forced True on every list passed in, whatever the
            ' IgnoreSearchEvents property of this class holds.
            mobjListBox = value
            mobjListBox.IgnoreSearchEvents = True
            'listbox gets initialized before COM, ODBC and Misc component are setup 
            If mcMisc IsNot Nothing Then
                Me.ListBox.MMMisc = mcMisc
            End If
            If mcODBC IsNot Nothing Then
                Me.ListBox.MMODBC = mcODBC
            End If
            ' Clears every column header picture; Go and header-area clicks put the search-column
            ' marker back later.
            For lColLoop As Integer = 0 To Me.ListBox.Columns - 1
                Me.ListBox.ColumnPicture(lColLoop) = Nothing
            Next
        End Set
    End Property

    Public Property Columns() As Integer
        Get
            ' Reads mcListBox, which is the caller's list only after SetDefault.
            Return (mcListBox.Columns)
        End Get
        Set(ByVal value As Integer)
            ' Must follow ListBox. It resizes the four per-column arrays to the new count,
            ' discarding earlier column settings, then pushes the count to mobjListBox.
            ReDim mabColumnSizable(value - 1)
            ReDim maiColumnWidth(value - 1)
            ReDim mabColumnDeleteInd(value - 1)
            ReDim mabColumnWithCheckInd(value - 1)

            mobjListBox.Columns = value

            ' Every column starts sizable with stored width 0; only the last gets a list width of
            ' 10 and the others 0. Setting Columns to 3, for example, gives list widths 0, 0 and
            ' 10.
            For intCounter As Short = 0 To value - 1
                mabColumnSizable(intCounter) = True
                If intCounter = value - 1 Then
                    mobjListBox.ColumnWidth(intCounter) = 10
                    maiColumnWidth(intCounter) = 0
                Else
                    mobjListBox.ColumnWidth(intCounter) = 0
                    maiColumnWidth(intCounter) = 0
                End If
                mabColumnDeleteInd(intCounter) = False
                mabColumnWithCheckInd(intCounter) = False
            Next
        End Set
    End Property

    Public Property ColHeaderAppearance() As Integer
        Get
            Return miColHeaderAppearance
        End Get
        Set(ByVal value As Integer)
            miColHeaderAppearance = value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property, so indexing the object directly with a column number reads or sets
    ''' that column's style.
    ''' </summary>
    Default Public Property ColumnStyle(ByVal iColumn As Integer) As Integer
        Get
            Return (mobjListBox.ColumnStyle(iColumn))
        End Get
        Set(ByVal value As Integer)
            mobjListBox.ColumnStyle(iColumn) = value
        End Set
    End Property

    Public Property ColumnSizable(ByVal iColumn As Integer) As Boolean
        Get
            Return (mabColumnSizable(iColumn))
        End Get
        Set(ByVal Value As Boolean)
            mabColumnSizable(iColumn) = Value
        End Set
    End Property

    Public Property ColumnDeleteInd(ByVal iColumn As Integer) As Boolean
        Get
            Return (mabColumnDeleteInd(iColumn))
        End Get
        Set(ByVal Value As Boolean)
            ' Setting either value also fixes the column's width to the picture width from mcMisc
            ' and stops SizeListBox from resizing it.
            mabColumnDeleteInd(iColumn) = Value
            ColumnSizable(iColumn) = False
            ColumnWidth(iColumn) = CType(mcMisc.mmGrouchoPictureWidth, Short)
        End Set
    End Property

    Public Property ColumnWithCheckInd(ByVal iColumn As Integer) As Boolean
        Get
            Return (mabColumnWithCheckInd(iColumn))
        End Get
        Set(ByVal Value As Boolean)
            ' Either value also makes the column fixed width; a column still at width 0 gets 93.
            mabColumnWithCheckInd(iColumn) = Value
            ColumnSizable(iColumn) = False
            If ColumnWidth(iColumn) = 0 Then ColumnWidth(iColumn) = 93
        End Set
    End Property

    Public Property ColumnText(ByVal iColumn As Integer) As String
        Get
            Return (mobjListBox.ColumnText(iColumn))
        End Get
        Set(ByVal Value As String)
            mobjListBox.ColumnText(iColumn) = Value
        End Set
    End Property

    Public Property ColumnTextStyle(ByVal iColumn As Integer) As Integer
        Get
            Return (mobjListBox.ColumnTextStyle(iColumn))
        End Get
        Set(ByVal Value As Integer)
            mobjListBox.ColumnTextStyle(iColumn) = Value
        End Set
    End Property

    Public Property ColumnWidth(ByVal iColumn As Integer) As Integer
        Get
            Return (mobjListBox.ColumnWidth(iColumn))
        End Get
        Set(ByVal Value As Integer)
            ' A width of 0 marks the column not sizable, so SizeListBox leaves it hidden. The
            ' stored width lets ListBoxColumnSize restore it if the list width drifts.
            If Value = 0 Then mabColumnSizable(iColumn) = False
            maiColumnWidth(iColumn) = Value
            mobjListBox.ColumnWidth(iColumn) = Value
        End Set
    End Property

    ReadOnly Property ListCount As Short
        Get
            Return (mobjListBox.ListCount)
        End Get
    End Property

    ''' <summary>
    ''' Integer form of ListCount for lists past the Short range; with isInteger False the getter
    ''' falls through and returns 0.
    ''' </summary>
    Public ReadOnly Property ListCount(isInteger As Boolean) As Integer
        Get
            If isInteger Then
                Return mobjListBox.ListCount
            End If
        End Get
    End Property

    ReadOnly Property SelectCount As Short
        Get
            Return (mcListBox.SelectCount)
        End Get
    End Property

    ReadOnly Property LastSearchItem() As String
        Get
            Return msLastSearchItem
        End Get
    End Property

    Property Selected(ByVal iRow As Integer) As Boolean
        Get
            Return (mcListBox.Selected(iRow))
        End Get
        Set(ByVal Value As Boolean)
            'If the list box has blank records, the list box comes back with a ListCount of 1 even though the list is blank.
            'This check is to see if the actual index passed in is going to fall gracefully into the list box
            If mcListBox.ListCount - 1 >= iRow Then mcListBox.Selected(iRow) = Value
        End Set

    End Property

    Public Property ResizeHeader() As Boolean
        Get
            Return mobjListBox.ResizeHeader
        End Get
        Set(ByVal value As Boolean)
            mobjListBox.ResizeHeader = value
        End Set
    End Property
    ' TextMatrix property replaces the mobjListBox.List( indexes) generally used in the 
    ' appcomponent library in order to provide existing functionality with the same syntax.
    Public Property TextMatrix(ByVal iRow As Integer, ByVal iCol As Integer) As String
        Get
            ' Test Locks error in the Select Clinic change dialog.  The object was nothing. 
            If iRow >= 0 Then
                ' Negative rows return Nothing here; UpdateText relies on this when the list is
                ' empty and the index is -1.
                Return mobjListBox.List(iRow, iCol).Text
            Else
                Return Nothing
            End If
        End Get

        Set(ByVal Value As String)
            If iRow >= 0 Then mobjListBox.List(iRow, iCol).Text = Value
        End Set
    End Property

    Public Property KeyInterval() As Short
        Get
            Return (mctlTimer.Interval)
        End Get
        Set(ByVal Value As Short)
            mctlTimer.Interval = Value
        End Set
    End Property

    Public Property Top() As Short
        Get
            Return (mctlTextBox.Top)
        End Get
        Set(ByVal Value As Short)
            mctlTextBox.Top = Value
        End Set
    End Property

    Public Property Left_Renamed() As Short
        Get
            Return (mctlTextBox.Left)
        End Get
        Set(ByVal Value As Short)
            mctlTextBox.Left = Value
        End Set
    End Property

    Public Property SearchColumn() As Short
        Get
            Return (miSearchColumn)
        End Get
        Set(ByVal Value As Short)
            miSearchColumn = Value
        End Set
    End Property

    Public Property OrderColumn As Short
        Get
            Return (miOrderColumn)
        End Get
        Set(ByVal Value As Short)
            miOrderColumn = Value
        End Set
    End Property

    Public Property SearchMode() As Short
        Get
            Return (miSearchMode)
        End Get
        Set(ByVal Value As Short)
            miSearchMode = Value
            ' Only 0 (begin) and 1 (any) are accepted; anything else shows a message and falls
            ' back to 0, so SQL always has a LIKE pattern to build.
            If miSearchMode <> mmSearchModeBegin And miSearchMode <> mmSearchModeAny Then
                mcMisc.ShowMessageBox("MMCSearch Error - Unknown SearchMode.  Reset to mmSearchModeBegin.", MsgBoxStyle.Exclamation, "")
                miSearchMode = mmSearchModeBegin
            End If
        End Set
    End Property

    Public Property TransMaxRecords() As Integer
        Get
            Return miTransMaxRecords
        End Get
        Set(ByVal Value As Integer)
            miTransMaxRecords = Value
        End Set
    End Property

    Public Property ShowAllMaxRecords() As Integer
        Get
            Return miShowAllMaxRecords
        End Get
        Set(ByVal Value As Integer)
            miShowAllMaxRecords = Value
        End Set
    End Property

    Public Property TransFormat(ByVal iIndex As Integer) As Integer
        Get
            ' Index is the 1-based column number that SQL copies into FormatCol; valid indices run
            ' from 0 to 50.
            Return maiTransFormat(iIndex)
        End Get
        Set(ByVal Value As Integer)
            maiTransFormat(iIndex) = Value
        End Set
    End Property

    ReadOnly Property TransRows() As Integer
        Get
            Return (mcTrans.Rows)
        End Get
    End Property

    ReadOnly Property Count() As Integer
        Get
            ' Each read of this property runs a count query against the database.
            SQL(mmSQLCount)
            Return (mlCount)
        End Get
    End Property

    Public Property TransTables() As String
        Get
            Return (msTransTables)
        End Get
        Set(ByVal Value As String)
            msTransTables = Value
        End Set
    End Property

    Public Property TransColumns() As String
        Get
            Return (msTransColumns)
        End Get
        Set(ByVal Value As String)
            msTransColumns = Value
        End Set
    End Property

    Public Property TransOrderBy2 As String
        Get
            Return (msTransOrderBy2)
        End Get
        Set(ByVal value As String)
            msTransOrderBy2 = value
        End Set
    End Property

    Public Property TransWhereBase() As String
        Get
            Return (msTransWhereBase)
        End Get
        Set(ByVal Value As String)
            msTransWhereBase = Value
        End Set
    End Property

    Public Property TransTables2() As String
        Get
            Return (msTransTables2)
        End Get
        Set(ByVal Value As String)
            msTransTables2 = Value
        End Set
    End Property

    Public Property TransColumns2() As String
        Get
            Return (msTransColumns2)
        End Get
        Set(ByVal Value As String)
            msTransColumns2 = Value
        End Set
    End Property

    Public Property TransWhereBase2() As String
        Get
            Return (msTransWhereBase2)
        End Get
        Set(ByVal Value As String)
            msTransWhereBase2 = Value
        End Set
    End Property

    Public Property TransTables3() As String
        Get
            Return (msTransTables3)
        End Get
        Set(ByVal Value As String)
            msTransTables3 = Value
        End Set
    End Property

    Public Property TransColumns3() As String
        Get
            Return (msTransColumns3)
        End Get
        Set(ByVal Value As String)
            msTransColumns3 = Value
        End Set
    End Property

    Public Property TransWhereBase3() As String
        Get
            Return (msTransWhereBase3)
        End Get
        Set(ByVal Value As String)
            msTransWhereBase3 = Value
        End Set
    End Property


    ' POSCodeFromPOSText is a read-only call that returns the POS Code associated with a
    ' given POS Text.
    Public ReadOnly Property POSCodeFromPOSText(ByVal sPOSText As String) As String
        Get
            ' Needs the list loaded by the SIM ExceptionMode setter, since UBound is taken on
            ' masSQLComboData.
            If Not String.IsNullOrEmpty(sPOSText) Then

                Dim iCount As Integer
                Dim iUpperBound As Integer

                POSCodeFromPOSText = Nothing

                iUpperBound = UBound(masSQLComboData, 2)


                ' Linear scan from index 1 comparing trimmed text. When nothing matches the loop
                ' ends with iCount one past the upper bound, which the test below reads as not
                ' found. With texts A, B, C and sPOSText "B ", iCount stops at 2 and the code at
                ' (2, 2) is returned.
                For iCount = 1 To iUpperBound

                    If Trim(masSQLComboData(1, iCount)) = Trim(sPOSText) Then Exit For

                Next

                ' Text Not Found
                If iCount > iUpperBound Then

                    POSCodeFromPOSText = String.Empty

                Else

                    POSCodeFromPOSText = masSQLComboData(2, iCount)

                End If
            Else
                POSCodeFromPOSText = String.Empty
            End If
        End Get
    End Property

    Public ReadOnly Property SIMComboString As String
        Get
            Return msSIMComboString
        End Get
    End Property

    Public Property Spread As Object
        Get
            Return mctlSpread
        End Get
        Set(ByVal Value As Object)
            mctlSpread = Value
        End Set
    End Property

    Public Property chkExceptionOnly As Object
        Get
            Return mctlChkExceptionOnly
        End Get
        Set(ByVal Value As Object)
            mctlChkExceptionOnly = Value
        End Set
    End Property

    Public Property chkIncludePast As Object
        Get
            Return mctlChkIncludePast
        End Get
        Set(ByVal Value As Object)
            mctlChkIncludePast = Value
        End Set
    End Property

    Public Property ExceptionMode As ExceptionModes
        Get
            Return meExMode
        End Get
        Set(ByVal value As ExceptionModes)
            meExMode = value
            ' Cleared first so switching to contract mode leaves no earlier combo string behind.
            msSIMComboString = Nothing
            ' we only build the SIM Combo in SIM mode after the exception mode is set
            If meExMode = ExceptionModes.ngExModeSIM Then
                Dim lStatus As Short
                Dim SIMComboItemCount As Integer
                Dim Counter As Integer

                ' Loads the place-of-service list into masSQLComboData; POSTextFromPOSCode and
                ' POSCodeFromPOSText depend on this load.
                lStatus = mcODBC.DBLoadCodeListFileArray(masSQLComboData, "ct_place_serv", 0, False, False)
                msSIMComboString = Nothing

                ' Joins the texts with tabs: texts A, B and C give A, tab, B, tab, C. An empty
                ' list leaves the string Nothing.
                SIMComboItemCount = UBound(masSQLComboData, 2)      ' Get the number of items
                If SIMComboItemCount > 0 Then
                    msSIMComboString = masSQLComboData(1, 1)                      ' Get the items 1 by 1. Only the Text
                    For Counter = 2 To SIMComboItemCount                ' Get each item
                        msSIMComboString = msSIMComboString & vbTab & masSQLComboData(1, Counter) ' Get the items 1 by 1. Only the Text
                    Next Counter
                End If
            End If

        End Set
    End Property

    Public WriteOnly Property CitrixKludge As Boolean
        Set(ByVal Value As Boolean)
            mbCitrixKludge = Value

        End Set
    End Property

    Public Property AutoDropList() As Boolean
        Get
            Return (mbAutoDropList)
        End Get
        Set(ByVal Value As Boolean)
            mbAutoDropList = Value
        End Set
    End Property

    Public Property SelectFromList() As Boolean
        Get
            Return (mbSelectFromList)
        End Get
        Set(ByVal Value As Boolean)
            mbSelectFromList = Value
        End Set
    End Property

    Public Property Style() As Short
        Get
            Return (miStyle)
        End Get
        Set(ByVal Value As Short)
            miStyle = Value
        End Set
    End Property

    Public Property ListItems() As Short
        Get
            Return (miListItems)
        End Get
        Set(ByVal Value As Short)
            miListItems = Value
        End Set
    End Property

    ReadOnly Property mmStyleCombo() As Short
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property mmStyleTextList() As Short
        Get
            Return 1
        End Get
    End Property

    ReadOnly Property mmSearchModeBegin() As Short
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property mmSearchModeAny() As Short
        Get
            Return 1
        End Get
    End Property

    ReadOnly Property mmPredefinedZip() As Short
        Get
            Return 1
        End Get
    End Property

    Public Property Text() As String
        Get
            ' With SelectFromList on, only text that matches the selected row's search column,
            ' ignoring case, counts; anything else reads as Nothing. Typed "smith" over a selected
            ' "SMITH" row returns "smith", while "smi" returns Nothing.
            If mbSelectFromList = True Then
                If mcListBox.ListIndex >= 0 Then
                    If UCase(mctlTextBox.Text) = UCase(Me.TextMatrix(mcListBox.ListIndex, miSearchColumn)) Then
                        Return (mctlTextBox.Text)
                    Else
                        Return (Nothing)
                    End If
                Else
                    Return (Nothing)
                End If
            Else
                Return (mctlTextBox.Text)
            End If
        End Get
        Set(ByVal Value As String)
            If mctlTextBox Is Nothing Then Exit Property
            ' Skips the work when the text is unchanged and a row is already selected, so
            ' re-setting the same value does not re-query.
            If mctlTextBox.Text.Equals(Value) And mobjListBox.ListIndex >= 0 Then Exit Property
            mctlTextBox.Text = Value
            msSearchText = Value
            ' Closes an open list, running the close callback when enabled, before the new read.
            If mobjListBox.Visible Then
                CloseListBoxForm()
                mobjListBox.Visible = False
                If mbCallbackListClose Then ProcessCallback()
            End If
            ' FindFromText refills and sizes the list without dropping it. With the whole list
            ' loaded, no query runs and the rows stay as they are.
            If mbLoadEntireList = False Then SQL(mmSQLFindFromText)

            ' The new text ends up fully selected, and DoEvents lets pending messages run before
            ' focus moves back to the text box.
            mctlTextBox.SelectionStart = 0
            mctlTextBox.SelectionLength = Len(Value)
            If mctlTextBox.Visible Then
                Application.DoEvents()
                If mctlTextBox.Visible And mctlTextBox.Enabled Then mctlTextBox.Focus()
            End If
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
        End Get
        Set(ByVal Value As Boolean)
            mctlTextBox.Visible = Value
            ' The button is repositioned before it is shown so it sits inside the text box's right
            ' edge.
            If Not mctlButton Is Nothing Then
                SizeAndPositionButton()
                mctlButton.Visible = Value
            End If
            UpdateZOrder()
        End Set
    End Property

    Public Property AutoSizeListWidth() As Boolean
        Get
            Return (mbAutoSizeListWidth)
        End Get
        Set(ByVal Value As Boolean)
            mbAutoSizeListWidth = Value
        End Set
    End Property

    Public Property Height() As Short
        Get
            Return (mctlTextBox.Height)
        End Get
        Set(ByVal Value As Short)
            mctlTextBox.Height = Value
            SizeAndPositionButton()
        End Set
    End Property

    Public Property Width() As Short
        Get
            Return (mctlTextBox.Width)
        End Get
        Set(ByVal Value As Short)
            mctlTextBox.Width = Value
            SizeAndPositionButton()
            ' Growing the text box past the list width lets SizeListBox size the list again on the
            ' next read.
            If mctlTextBox.Width > mobjListBox.Width Then mbSizedOnce = False
        End Set
    End Property

    Public Property Border() As Short
        Get
            Return (miBorder)
        End Get
        Set(ByVal Value As Short)
            miBorder = Value
            ' Only 0 (3D) and 1 (none) map to a border style. Other values show a message but stay
            ' in miBorder, so SizeAndPositionButton then positions neither way.
            Select Case Value
                Case mmBorder3D
                    mctlTextBox.BorderStyle = BorderStyle.Fixed3D
                Case mmBorderNone
                    mctlTextBox.BorderStyle = BorderStyle.None
                Case Else
                    mcMisc.ShowMessageBox("MMCSearch Error: Invalid Border value.", MsgBoxStyle.Exclamation, "")
            End Select
        End Set
    End Property

    ReadOnly Property mmBorder3D() As Short
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property mmBorderNone() As Short
        Get
            Return 1
        End Get
    End Property

    Public Property MaxLength() As Short
        Get
            Return CType(mctlTextBox.MaxLength, Short)
        End Get
        Set(ByVal Value As Short)
            mctlTextBox.MaxLength = Value
        End Set
    End Property

    Public Property ListDropped() As Boolean
        Get
            Return (mobjListBox.Visible)
        End Get
        Set(ByVal Value As Boolean)
            ' Showing goes through ShowListBox, which does nothing on an empty list unless
            ' SelectFromList is on, in which case it shows a message instead.
            If Value = True Then                           ' Does work necessary
                ShowListBox()                              '   to drop list box.
            Else
                ' Manual Close of the listbox
                CloseListBoxForm()
                mobjListBox.Visible = Value
            End If
        End Set
    End Property

    ReadOnly Property RowSelected() As Short
        Get
            Return (mcListBox.ListIndex)
        End Get
    End Property

    ReadOnly Property Changed() As Boolean
        Get
            ' Compares with the text saved when focus last arrived in TextBoxGotFocus.
            Return msSaveText <> mctlTextBox.Text
        End Get
    End Property

    Public Property FormCancel() As Object
        Get
            Return mctlFormCancel
        End Get
        Set(ByVal Value As Object)
            mctlFormCancel = Value
        End Set
    End Property

    Public Property Caller() As Object
        Get
            Return mfrmCaller
        End Get
        Set(ByVal Value As Object)
            mfrmCaller = Value
        End Set
    End Property

    Public Property AutoSizeAndPositionListBox() As Boolean
        Get
            Return (mbAutoSizeAndPositionListBox)
        End Get
        Set(ByVal Value As Boolean)
            mbAutoSizeAndPositionListBox = Value
        End Set
    End Property

    Public Property SearchCallback() As Boolean
        Get
            Return (mbSearchCallback)
        End Get
        Set(ByVal Value As Boolean)
            ' When True, ProcessCallback calls SearchCallback on the Caller form after selection
            ' changes and, with CallbackListClose, after the list closes.
            mbSearchCallback = Value
        End Set
    End Property

    Public Property TransSelectDistinct() As Boolean
        Get
            Return (mbTransSelectDistinct)
        End Get
        Set(ByVal Value As Boolean)
            mbTransSelectDistinct = Value
        End Set
    End Property

    Public Property MultiSelect() As Short
        Get
            If mobjListBox.MultiSelect Then
                Return 1
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Short)
            ' Exposed as 1 or 0; any value other than 1 turns multi-select off.
            If Value = 1 Then
                mobjListBox.MultiSelect = True
            Else
                mobjListBox.MultiSelect = False
            End If
        End Set
    End Property

    Public Property TextBoxLeftOffset() As Short
        Get
            Return (miTextBoxLeftOffset)
        End Get
        Set(ByVal Value As Short)
            ' Added to the text box position whenever the list is placed under it.
            miTextBoxLeftOffset = Value
        End Set
    End Property

    Public Property TextBoxTopOffset() As Short
        Get
            Return (miTextBoxTopOffset)
        End Get
        Set(ByVal Value As Short)
            miTextBoxTopOffset = Value
        End Set
    End Property

    ReadOnly Property List(ByVal iIndex As Integer) As String
        Get
            Return (mcListBox.List(iIndex))
        End Get
    End Property

    Public Property Enabled() As Boolean
        Get
            Return (mbEnabled)
        End Get
        Set(ByVal Value As Boolean)
            mbEnabled = Value
        End Set
    End Property

    Public Property BypassCount() As Boolean
        Get
            Return (mbBypassCount)
        End Get
        Set(ByVal Value As Boolean)
            mbBypassCount = Value
        End Set
    End Property

    Public Property LoadEntireList() As Boolean
        Get
            Return (mbLoadEntireList)
        End Get
        Set(ByVal Value As Boolean)
            mbLoadEntireList = Value
            ' Setting it True reads the whole list at once; setting it False only changes the flag
            ' and leaves the loaded rows in place.
            If mbLoadEntireList Then SQL(mmSQLLoadEntireList)
        End Set
    End Property

    Public Property ListBoxKeepFocus() As Boolean
        Get
            Return (mbListBoxKeepFocus)
        End Get
        Set(ByVal Value As Boolean)
            mbListBoxKeepFocus = Value
        End Set
    End Property

    Public Property BypassSQL() As Boolean
        Get
            Return (mbBypassSQL)
        End Get
        Set(ByVal Value As Boolean)
            mbBypassSQL = Value
        End Set
    End Property

    Public Property PreLoad() As Boolean
        Get
            Return (mbPreLoad)
        End Get
        Set(ByVal Value As Boolean)
            mbPreLoad = Value
        End Set
    End Property

    Public Property SuppressNoMatchMsg() As Boolean
        Get
            Return (mbSuppressNoMatchMsg)
        End Get
        Set(ByVal Value As Boolean)
            mbSuppressNoMatchMsg = Value
        End Set
    End Property

    Public Property TransUnion() As Boolean
        Get
            Return (mbTransUnion)
        End Get
        Set(ByVal Value As Boolean)
            mbTransUnion = Value
        End Set
    End Property

    Public Property TransUnion2() As Boolean
        Get
            Return (mbTransUnion2)
        End Get
        Set(ByVal Value As Boolean)
            mbTransUnion2 = Value
        End Set
    End Property

    Public Property CallbackListClose() As Boolean
        Get
            Return (mbCallbackListClose)
        End Get
        Set(ByVal Value As Boolean)
            mbCallbackListClose = Value
        End Set
    End Property

    Public Property DisplayColumn() As Short
        Get
            Return (miDisplayColumn)
        End Get
        Set(ByVal Value As Short)
            miDisplayColumn = Value
        End Set
    End Property

    Public Property SearchListForceRead() As Boolean
        Get
            Return (mbSearchListForceRead)
        End Get
        Set(ByVal Value As Boolean)
            mbSearchListForceRead = Value
        End Set
    End Property

    Public Property AllLocationMode() As Boolean
        Get
            Return (mbAllLocationMode)
        End Get
        Set(ByVal Value As Boolean)
            mbAllLocationMode = Value
        End Set
    End Property

    Public WriteOnly Property RiskDiagColumn() As Short
        Set(ByVal Value As Short)
            miRiskDiagColumn = Value
        End Set
    End Property

    Public WriteOnly Property SearchOffset() As Short
        Set(ByVal Value As Short)
            miSearchOffset = Value
        End Set
    End Property
    ' option to remove the concat symbol from the search column name if it exists
    Public WriteOnly Property RemoveConcatSymbol() As Boolean
        Set(ByVal Value As Boolean)
            mbRevmoveConcatSymbol = Value
        End Set
    End Property
    Public Sub Clear()
        ' Without a full list the rows are dropped. With one, the rows stay, are sorted on the
        ' search column with sort type 0 and row 0 becomes current, so typing can search them
        ' again.
        mctlTextBox.Text = String.Empty
        If mbLoadEntireList = False Then
            mobjListBox.Clear()
            Me.ClearList()
        Else
            Me.SortDependents(0)
            If mobjListBox.ListCount > 0 Then
                mobjListBox.ListIndex = 0
            End If
            Me.ClearList()
        End If
    End Sub

    Public Property IgnoreSearchEvents() As Boolean
        Get
            Return mbIgnoreSearchEvents
        End Get
        Set(value As Boolean)
            mbIgnoreSearchEvents = value
            ' for auto-drop cases
            If mobjListBox IsNot Nothing Then
                mobjListBox.IgnoreSearchEvents = value
            Else
                'for no-autoDropDown
                If mcListBox IsNot Nothing Then mcListBox.IgnoreSearchEvents = value
            End If
        End Set
    End Property

    Private Sub ClearList()
        ' Also removes cell pictures left by the indicator columns; it does nothing while the full
        ' list is loaded.
        If mbLoadEntireList = False Then
            mobjListBox.Clear()
            mobjListBox.ClearCellPictures()
        End If
    End Sub

    Public Sub SetDefault()
        ' Must run after TextBox, ListBox and Timer are set and before Go; each missing control
        ' stops it with a message.
        If mctlTextBox Is Nothing Then
            mcMisc.ShowMessageBox("You must pass in the TextBox control reference!", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If mobjListBox Is Nothing Then
            mcMisc.ShowMessageBox("You must pass in the ListBox control reference!", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If
        If mctlTimer Is Nothing Then
            mcMisc.ShowMessageBox("You must pass in the Timer control reference!", MsgBoxStyle.Exclamation, "")
            Exit Sub
        End If

        If Not mctlButton Is Nothing Then
            ' In combo style with a button the list is switched to UseManualScrolls, and the
            ' button is taken out of the tab order.
            If Style = mmStyleCombo Then
                mobjListBox.UseManualScrolls = True
            End If
            mctlButton.TabStop = False
            MITAREXImages.SetupCommandButton(mctlButton, "MattSearch")
        End If

        ' From here mcListBox and mobjListBox are the same list box.
        mcListBox = mobjListBox
        mobjListBox.AutoRespond = False

        MITAREXImages.SetupImage(pHide, "LISTHIDE-16")
        MITAREXImages.SetupImage(pSearchColumn, "ListSearchCol")
        ' Set up graphic control for Contract Spreads
        pCheck = New Bitmap(1, 1)
        MITAREXImages.SetupImage(pCheck, "SHEETCHECK")
        '************************************************************************************

        ' Set up control variable for SOP
        pDefaultCheck = New Bitmap(1, 1)
        MITAREXImages.SetupImage(pDefaultCheck, "CHECK")

        '************************************************************************************

        pRiskDiag = New Bitmap(1, 1)
        MITAREXImages.SetupImage(pRiskDiag, "RISK ADJUST DIAG")

        ' The risk picture is cut to the 16x16 square at (8, 8) of the loaded image; the loaded
        ' image and its copy are disposed and only the crop is kept.
        Dim bmpTemp As New Bitmap(pRiskDiag)
        Dim rect As New Rectangle(8, 8, 16, 16)

        Dim cropImage As Bitmap = bmpTemp.Clone(rect, bmpTemp.PixelFormat)
        bmpTemp.Dispose()
        pRiskDiag.Dispose()
        pRiskDiag = cropImage
        '****************************************************************************************************

        miColHeaderAppearance = ListBoxHeaderAppearance.lbHeaderNone
        miTextListHeightOffset = 2
        ' Rows visible at once come from the list's own count of fully shown items, which sets the
        ' paging step and drop height.
        miListItems = Me.ListBox.ItemsShownComplete()

        ' Defaults set here: begin-with search, auto drop, select from list, auto width, 3D
        ' border, 50 records per find, no show-all limit, and every optional behaviour switched
        ' off.
        mbAutoSizeAndPositionListBox = True

        miSearchMode = mmSearchModeBegin
        mbAutoDropList = True
        mbSelectFromList = True
        mbAutoSizeListWidth = True
        mbSizedOnce = False

        miBorder = mmBorder3D

        ' A search-ahead delay of 0 from mcMisc falls back to 250 for the timer interval.
        If mcMisc.SearchAheadDelay = 0 Then
            mctlTimer.Interval = 250
        Else
            mctlTimer.Interval = mcMisc.SearchAheadDelay
        End If

        mbSearchCallback = False
        mbTransSelectDistinct = False
        mbEnabled = True
        miTransMaxRecords = 50
        miShowAllMaxRecords = 0
        mbLoadEntireList = False
        mbBypassCount = False
        mbListBoxKeepFocus = False
        miTextBoxLeftOffset = 0
        miTextBoxTopOffset = 0
        mbBypassSQL = False
        mbPreLoad = False
        mbSuppressNoMatchMsg = False
        mbCallbackListClose = False
        miSearchOffset = 0
        mctlTextBox.Casing = 0
        ' Ends by emptying the text box and the list, so the control starts from an empty search.
        Me.Clear()
    End Sub

    ''' <summary>
    ''' Builds a query in mcTrans for the given mode, runs it into the list box through
    ''' DBTransMulti, then fills any spread, applies indicator pictures and sizes or drops the list.
    ''' Count mode instead sums count rows into mlCount, and any other mode only shows a message.
    ''' </summary>
    Private Sub SQL(ByVal iMode As Short)
        Dim lStatus As Short
        Dim iColumns As Short
        Dim lRows As Integer
        Dim iCount As Short
        Dim sSearchColumn As String = String.Empty
        Dim sSearchColumn2 As String = String.Empty
        Dim sSearchColumn3 As String = String.Empty
        Dim sSearchText As String = String.Empty
        Dim sWhere As String = String.Empty
        Dim sWhere2 As String = String.Empty
        Dim sWhere3 As String = String.Empty
        Dim sWhereBase2 As String = String.Empty

        Select Case iMode
            Case mmSQLFind, mmSQLFindFromText, mmSQLReadAlways

                sSearchText = msSearchText                              ' Get local copy of search text

                ' escape underscore when searching by CPT CODE, Diag code etc.
                sSearchText = mcODBC.GetDBLikeStmtUnderscoreEscapeChar(sSearchText)


                ' LastSearchItem therefore returns the escaped text, not the raw typed text.
                msLastSearchItem = sSearchText

                ' Empty text reads only in ReadAlways mode or with RecallPlan set; otherwise the
                ' open combo list is closed and the text and rows are cleared below.
                If Not String.IsNullOrEmpty(sSearchText) Or iMode = mmSQLReadAlways Or mbRecall Then

                    ' Asks StringParse for the comma-separated field at 1-based position
                    ' miSearchColumn + 1 + miSearchOffset; search column 0 with offset 1 asks for
                    ' position 2.
                    sSearchColumn = mcMisc.StringParse(msTransColumns, ",", miSearchColumn + 1 + miSearchOffset, miSearchColumn + 1 + miSearchOffset)
                    'If ExplicitSearchCol is populated, we want to over ride. We want to make sure it works on the first column. We will take the searchoffset col into account
                    'Otherwise we will still want to search on the alias used in the app if exsists
                    If msExplicitSearchCol <> String.Empty Then
                        sSearchColumn = msExplicitSearchCol
                    End If
                    ' SearchColumn is zero-based, so these replace the name only when the search
                    ' column index is 2, 3 or 4, and they win over ExplicitSearchCol.
                    If msExplicitSearchCol2 <> String.Empty And Me.SearchColumn = 2 Then
                        sSearchColumn = msExplicitSearchCol2
                    End If
                    If msExplicitSearchCol3 <> String.Empty And Me.SearchColumn = 3 Then
                        sSearchColumn = msExplicitSearchCol3
                    End If
                    If msExplicitSearchCol4 <> String.Empty And Me.SearchColumn = 4 Then
                        sSearchColumn = msExplicitSearchCol4
                    End If
                    ' in case the search column name contains a (+) symbol remove it
                    ' This takes the position before the (+) symbol
                    ' if the symbol is not found, return the original column name
                    If mbRevmoveConcatSymbol = True Then
                        ' Everything from the last "+" on is dropped: "a.last + a.first" becomes
                        ' "a.last " with its trailing space, and a name without "+" is kept.
                        Dim lPos As Integer = sSearchColumn.LastIndexOf("+")
                        If lPos >= 0 Then
                            sSearchColumn = sSearchColumn.Remove(lPos)
                        End If
                    End If

                    mcTrans.Init()

                    If (mbTransSelectDistinct) Then
                        mcTrans.Trans = "Select Distinct"
                    Else
                        mcTrans.Trans = "Select"
                    End If

                    mcTrans.Table = msTransTables
                    mcTrans.Columns = msTransColumns

                    ' Begin mode matches prefixes and Any mode substrings, on the text as
                    ' DBCheckSingleQuotes returns it: typing sm on column name gives name Like
                    ' 'sm%' or name Like '%sm%'.
                    Select Case miSearchMode
                        Case mmSearchModeBegin
                            sWhere = sSearchColumn & " Like '" & mcODBC.DBCheckSingleQuotes(sSearchText) & "%'"
                        Case mmSearchModeAny
                            sWhere = sSearchColumn & " Like '%" & mcODBC.DBCheckSingleQuotes(sSearchText) & "%'"
                    End Select
                    ' A base clause is joined to the filter with " and ", so it has to carry its
                    ' own Where keyword; without one the LIKE filter stands alone after Where.
                    If msTransWhereBase = Nothing Then
                        mcTrans.Where = "Where " & sWhere
                    Else
                        mcTrans.Where = msTransWhereBase & " and " & sWhere
                    End If

                    ' Union
                    If mbTransUnion Then
                        ' The union part is appended to the where text, so the statement reads:
                        ' base where, then " Union Select cols2 from tables2 ", then WhereBase2
                        ' and its LIKE filter. Its column name ignores miSearchOffset and the
                        ' explicit overrides, and without WhereBase2 the union part has no search
                        ' filter.
                        sSearchColumn2 = mcMisc.StringParse(msTransColumns2, ",", miSearchColumn + 1, miSearchColumn + 1)
                        sWhereBase2 = " Union Select " & msTransColumns2 & " from " & msTransTables2 & " "
                        Select Case miSearchMode
                            Case mmSearchModeBegin
                                sWhere2 = sSearchColumn2 & " Like '" & mcODBC.DBCheckSingleQuotes(sSearchText) & "%'"
                            Case mmSearchModeAny
                                sWhere2 = sSearchColumn2 & " Like '%" & mcODBC.DBCheckSingleQuotes(sSearchText) & "%'"
                        End Select
                        If msTransWhereBase2 = Nothing Then
                            mcTrans.Where = mcTrans.Where & sWhereBase2
                        Else
                            mcTrans.Where = mcTrans.Where & sWhereBase2 & msTransWhereBase2 & " and " & sWhere2
                        End If
                    End If
                    If mbTransUnion2 Then
                        ' The third select set follows the same pattern with msTransColumns3,
                        ' msTransTables3 and msTransWhereBase3.
                        sSearchColumn3 = mcMisc.StringParse(msTransColumns3, ",", miSearchColumn + 1, miSearchColumn + 1)
                        sWhereBase2 = " Union Select " & msTransColumns3 & " from " & msTransTables3 & " "
                        Select Case miSearchMode
                            Case mmSearchModeBegin
                                sWhere3 = sSearchColumn3 & " Like '" & mcODBC.DBCheckSingleQuotes(sSearchText) & "%'"
                            Case mmSearchModeAny
                                sWhere3 = sSearchColumn3 & " Like '%" & mcODBC.DBCheckSingleQuotes(sSearchText) & "%'"
                        End Select
                        If msTransWhereBase3 = Nothing Then
                            mcTrans.Where = mcTrans.Where & sWhereBase2
                        Else
                            mcTrans.Where = mcTrans.Where & sWhereBase2 & msTransWhereBase3 & " and " & sWhere3
                        End If

                    End If

                    '** HACK ************************************************************************************************
                    '* Eliminated negative MaxRecord Settings.  If GreaterThan flag is not waited for on 
                    '*           callbacks, SQLRowCount slaughters the odbc connection in the library.
                    If Not String.IsNullOrEmpty(sSearchText) Then
                        If sSearchText.Length = 0 Then mcTrans.MaxRecords = -miTransMaxRecords
                    End If
                    '*******************************************************************************************************

                    If Not miOrderColumn = -1 Then
                        ' ORDER BY uses positions in the select list: search column 1 gives "Order
                        ' by 2", and OrderColumn 0 gives "Order by 1" whatever the search column.
                        mcTrans.OrderBy = "Order by " & CStr(miOrderColumn + 1)
                    Else
                        mcTrans.OrderBy = "Order by " & CStr(miSearchColumn + 1)
                    End If

                    'Set OrderBy Prefs for Issue SWO-73990
                    If msTransOrderBy2 <> Nothing Then
                        ' TransOrderBy2 adds further sort keys after the position, for example
                        ' "Order by 2, description".
                        mcTrans.OrderBy = mcTrans.OrderBy & ", " & msTransOrderBy2
                    End If

                    ' Formats are copied for 1-based columns 1 to Columns from maiTransFormat.
                    iColumns = Columns                                  ' Set up columns 
                    For iCount = 1 To iColumns
                        mcTrans.FormatCol(iCount) = maiTransFormat(iCount)
                    Next iCount

                    ' More precise ITEM search in Contract Mode forcing a specific distinct column search.

                    If mcTrans.Table = "service_item_mstr, practice_misc pm" Then
                        ' For the exact table text "service_item_mstr, practice_misc pm", when the
                        ' practice preference is empty, the enterprise preference is on and
                        ' distinct is off, the query becomes a distinct select from
                        ' service_item_mstr alone with only the LIKE filter, dropping the base
                        ' where and any union text.
                        If mcODBC.GetPracticePref(PreferenceKeyID.kePrefContractModePointOfSaleFilter, False) = Nothing _
                        And mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.kePrefContractModePointOfSaleFilter, False) = True And mbTransSelectDistinct = False Then
                            mcTrans.Trans = "Select Distinct"
                            mcTrans.Where = "Where " & sWhere
                            mcTrans.Table = "service_item_mstr"
                        End If

                    End If

                    ' mbEnabled is False during the read so the handlers that test it ignore
                    ' events raised meanwhile.
                    mbEnabled = False
                    ' The row count left in lRows feeds the spread loaders and the list height
                    ' below.
                    lStatus = mcMisc.Process(mcODBC.DBTransMulti(mobjListBox, mcTrans, iColumns, lRows))
                    mbEnabled = True
                    ' A spread set by the caller is filled with exception details for every listed
                    ' row by the loader matching ExceptionMode.
                    If Not mctlSpread Is Nothing Then
                        Select Case meExMode
                            Case ExceptionModes.ngExModeSIM
                                LoadSpreadSIM(lRows)
                            Case ExceptionModes.ngExModeContract
                                LoadSpreadContract(lRows)
                        End Select
                    End If

                    ' Indicator columns turn their Y/N text into pictures after every read, since
                    ' each read brings the raw text back into the cells.
                    ApplyColumnDeleteInd()                              ' Compress and picturize delete
                    If miRiskDiagColumn > -1 Then ApplyColumnWithRiskDiagInd()

                    If Not mbAllLocationMode Then
                        ApplyColumnWithCheckInd()                           ' Picturize checks
                    Else
                        ApplyColumnWithCheckIndKeepYNInd()
                    End If

                    ' In combo style a find sizes the list and drops it when AutoDropList is on;
                    ' FindFromText only sizes it, so setting Text never pops the list open.
                    If miStyle = mmStyleCombo And iMode <> mmSQLFindFromText Then
                        If mobjListBox.ListCount > 0 Then
                            SizeListBox()                                         ' Size list box.
                            OptimizeSizeAndPosition(lRows)                        ' Optimize size and position.
                            If mbAutoDropList And Not mobjListBox.Visible Then    ' Drop List if AutoDropList.
                                ShowListBox()
                            End If
                        Else
                            ' An empty result closes an open list. With SelectFromList and typed
                            ' text the user gets a no-match message, unless suppressed, and the
                            ' whole text is selected for retyping.
                            If mobjListBox.Visible Then       ' Close listbox if no records found.
                                mobjListBox.Visible = False
                                CloseListBoxForm()
                                If mbCallbackListClose Then ProcessCallback()
                            End If
                            ' beep and message if no match in text box changed manually and select from list is enabled
                            If mbSelectFromList And Len(mctlTextBox.Text) > 0 Then
                                If Not mbSuppressNoMatchMsg Then
                                    ' mbEnabled is off while the modal message shows, so focus and
                                    ' key events during it are ignored.
                                    mbEnabled = False
                                    mcMisc.ShowMessageBox("No matches were found.", MsgBoxStyle.Information, "")
                                    mbEnabled = True
                                End If
                                mctlTextBox.SelectionStart = 0
                                mctlTextBox.SelectionLength = Len(mctlTextBox.Text)
                                If mctlTextBox.Visible Then mctlTextBox.Focus()
                            End If
                        End If
                    Else
                        If iMode = mmSQLFindFromText Then
                            SizeListBox()                                 ' Size list box.
                            OptimizeSizeAndPosition(lRows)                ' Optimize size and position.
                        End If
                    End If
                Else

                    ' Close Listbox if Search Text is Blank
                    If miStyle = mmStyleCombo And mobjListBox.Visible Then
                        mobjListBox.Visible = False
                        CloseListBoxForm()
                        If mbCallbackListClose Then ProcessCallback()
                    End If

                    ' If the SearchText is Empty, clear the list.
                    Me.Clear()
                End If

            Case mmSQLLoadEntireList

                ' Full load: no LIKE filter, only the base where and the unions.
                sSearchColumn = mcMisc.StringParse(msTransColumns, ",", miSearchColumn + 1, miSearchColumn + 1)
                mcTrans.Init()
                ' A blank LastSearchItem marks a full load.
                msLastSearchItem = ""

                ' With a positive show-all limit and no unions, non-Oracle databases get "Top
                ' limit+1", so a limit of 100 gives "Select Top 101 ". Oracle gets a plain select;
                ' MaxRecords below is set to the limit in both cases.
                If Not mbTransUnion And Not mbTransUnion2 And miShowAllMaxRecords > 0 Then
                    If (mbTransSelectDistinct) Then
                        If mcODBC.DBMS = DBMSList.kOracle Then
                            mcTrans.Trans = "Select Distinct "
                        Else
                            mcTrans.Trans = "Select Distinct Top " & miShowAllMaxRecords + 1 & " "
                        End If
                    Else
                        If mcODBC.DBMS = DBMSList.kOracle Then
                            mcTrans.Trans = "Select "
                        Else
                            mcTrans.Trans = "Select Top " & miShowAllMaxRecords + 1 & " "
                        End If
                    End If
                Else
                    If (mbTransSelectDistinct) Then
                        mcTrans.Trans = "Select Distinct"
                    Else
                        mcTrans.Trans = "Select"
                    End If
                End If

                mcTrans.Table = msTransTables
                mcTrans.Columns = msTransColumns
                ' A limit of 0 asks for a pre-count. A positive limit turns mbLoadEntireList off,
                ' so later typing queries the database again instead of searching the capped list.
                If miShowAllMaxRecords = 0 Then
                    mcTrans.PreCount = True
                Else
                    ' If Number of record to show = 0 and max is no records, setting PreCount is not going to
                    ' bypass load. Think of infinite loop cycle on clearing spread. It will always load more than it is 
                    ' configured to load and clear and reload and repeat
                    mbLoadEntireList = False
                End If
                ' The base where text is used as is, so it must carry its own Where keyword;
                ' Nothing leaves the statement unfiltered.
                If msTransWhereBase = Nothing Then
                    mcTrans.Where = Nothing
                Else
                    mcTrans.Where = msTransWhereBase
                End If

                ' union
                If mbTransUnion Then
                    ' Unions add their select and base where with no search filter.
                    sSearchColumn2 = mcMisc.StringParse(msTransColumns2, ",", miSearchColumn + 1, miSearchColumn + 1)
                    sWhereBase2 = " Union Select " & msTransColumns2 & " from " & msTransTables2 & " "
                    If msTransWhereBase2 = Nothing Then
                        mcTrans.Where = mcTrans.Where & sWhereBase2
                    Else
                        mcTrans.Where = mcTrans.Where & sWhereBase2 & msTransWhereBase2
                    End If
                End If

                If mbTransUnion2 Then
                    sSearchColumn3 = mcMisc.StringParse(msTransColumns3, ",", miSearchColumn + 1, miSearchColumn + 1)
                    sWhereBase2 = " Union Select " & msTransColumns3 & " from " & msTransTables3 & " "
                    If msTransWhereBase3 = Nothing Then
                        mcTrans.Where = mcTrans.Where & sWhereBase2
                    Else
                        mcTrans.Where = mcTrans.Where & sWhereBase2 & msTransWhereBase3
                    End If
                End If

                If Not miOrderColumn = -1 Then
                    mcTrans.OrderBy = "Order by " & CStr(miOrderColumn + 1)
                Else
                    mcTrans.OrderBy = "Order by " & CStr(miSearchColumn + 1)
                End If

                'Set OrderBy Prefs for Issue SWO-73990
                If msTransOrderBy2 <> Nothing Then
                    mcTrans.OrderBy = mcTrans.OrderBy & ", " & msTransOrderBy2
                End If

                mcTrans.MaxRecords = miShowAllMaxRecords
                iColumns = Columns                                  ' Set up columns 
                For iCount = 1 To iColumns
                    mcTrans.FormatCol(iCount) = maiTransFormat(iCount)
                Next iCount

                ' FAKE A SQL FIND
                lStatus = mcMisc.Process(mcODBC.DBTransMulti(mobjListBox, mcTrans, iColumns, lRows))
                ' Spread and indicator handling match the find branch, except that the risk column
                ' is not turned into pictures here.
                If Not mctlSpread Is Nothing Then
                    Select Case meExMode
                        Case ExceptionModes.ngExModeSIM
                            LoadSpreadSIM(lRows)
                        Case ExceptionModes.ngExModeContract
                            LoadSpreadContract(lRows)
                    End Select
                End If

                ApplyColumnDeleteInd()                              ' Compress and picturize delete
                If Not mbAllLocationMode Then
                    ApplyColumnWithCheckInd()                           ' Picturize checks
                Else
                    ApplyColumnWithCheckIndKeepYNInd()
                End If
                ' Combo style sizes the list but never drops it on a full load.
                If miStyle = mmStyleCombo Then
                    If mobjListBox.ListCount > 0 Then
                        SizeListBox()
                        OptimizeSizeAndPosition(lRows)
                    End If
                End If
                ' With an empty text box, row 0 is left unselected so nothing appears chosen.
                If mobjListBox.ListCount > 0 And mctlTextBox.Text = Nothing Then mobjListBox.Selected(0) = False
            Case mmSQLCount
                ' Set up parameters.
                mcTrans.Init()
                ' Counts rows of the main select and, through Union All, each union set, giving
                ' one count row per set.
                mcTrans.Trans = "Select"
                mcTrans.Table = msTransTables
                mcTrans.Columns = "count(*)"
                mcTrans.Where = msTransWhereBase
                If mbTransUnion Then
                    sWhereBase2 = " Union All Select Count(*) From " & msTransTables2 & " "
                    mcTrans.Where = mcTrans.Where & sWhereBase2
                    If Len(msTransWhereBase2) > 0 Then
                        mcTrans.Where = mcTrans.Where & msTransWhereBase2
                    End If
                End If
                'Count of primary and 2nd Table
                If mbTransUnion2 Then
                    sWhereBase2 = " Union All Select Count(*) From " & msTransTables3 & " "
                    mcTrans.Where = mcTrans.Where & sWhereBase2
                    If Len(msTransWhereBase3) > 0 Then
                        mcTrans.Where = mcTrans.Where & msTransWhereBase3
                    End If
                End If
                ' Fake a SQL Find
                lStatus = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, iColumns, lRows, Nothing))
                ' Count rows are summed only when a single column came back; rows "12" and "30"
                ' give 42. Any other shape leaves mlCount at 0.
                If (lRows > 0) And (iColumns = 1) Then
                    mlCount = 0
                    For iCount = 1 To lRows
                        mlCount = mlCount + CInt(Trim(masSQLData(1, iCount)))
                    Next iCount
                Else
                    mlCount = 0
                End If

            Case Else
                mcMisc.ShowMessageBox("An unknown case has been passed to MMCSearch SQL.", MsgBoxStyle.Exclamation, "")
        End Select
    End Sub
    ''' <summary>
    ''' Load Spread With Exception Details 
    ''' </summary>
    ''' <param name="lNumExRows">Number of Exception Detail Rows.</param>
    ''' <remarks></remarks>
    Private Sub LoadSpreadContract(ByRef lNumExRows As Integer)
        Dim lStatus As Short
        Dim iExColumns As Short
        Dim lExRows As Integer
        Dim monitor_iCount, spread_iCount, maxspreadRows As Integer
        Dim sExCode As String
        Dim bIncludePast As Boolean
        Dim bExceptionsOnly As Boolean
        Dim myExceptionTrans As MITAREXTransType

        ' Each fee schedule row becomes two spread rows, Non-Facility then Facility, numbered on
        ' from 1 across all listed codes by maxspreadRows.
        spread_iCount = 0
        maxspreadRows = 0
        ' The two check boxes are late-bound and read through Checked; both must be set before any
        ' read while Spread is set.
        bIncludePast = mctlChkIncludePast.Checked
        bExceptionsOnly = mctlChkExceptionOnly.Checked

        ' ClearSpread turns Redraw off; the end of this method turns it back on.
        Me.ClearSpread()

        If msTransExceptionID <> Nothing Then
            If lNumExRows <> 0 Then
                For lExRows = 1 To lNumExRows
                    ' lExRows is the current listbox index starting at 1 - loop to lNumExRows which is count of items in listbox.
                    mobjListBox.ListIndex = lExRows - 1
                    ' Column 0 of each list row is the code the fee rows are matched on.
                    sExCode = Trim(mobjListBox.List(lExRows - 1, 0).Text)


                    ' set up variables and trans type
                    iExColumns = 0
                    monitor_iCount = 0
                    myExceptionTrans = mcTrans
                    myExceptionTrans.Init()
                    ' Exception/Contract detail data set  
                    myExceptionTrans.Trans = "select"
                    myExceptionTrans.Table = "fee_schedules fs, contract_exception ce, contract_exception_detail ced"
                    ' Select positions 1 to 25 line up with ExDtlConSpreadCols. Position 7 is a
                    ' null placeholder for the Facility column, which is filled with fixed text
                    ' instead.
                    myExceptionTrans.Columns = "fs.contract_exception_detail_id, fs.cpt4_code_id, fs.eff_date, fs.exp_date, fs.auth_ind, fs.refer_ind, " _
                                             & "null, ced.allowed_amt_par, ced.percent_par, ced.reimbursed_amt_par, ced.percent_nonpar, ced.reimbursed_amt_nonpar, " _
                                             & "ced.auth_ind, ced.refer_ind, ced.copay_percent, ced.copay, " _
                                             & "ced.fac_allowed_amt_par, ced.fac_percent_par, ced.fac_reimbursed_amt_par, ced.fac_percent_nonpar, ced.fac_reimbursed_amt_nonpar, " _
                                             & "ced.fac_auth_ind, ced.fac_refer_ind, ced.fac_copay_percent, ced.fac_copay"

                    ' If we want a left join then the where clause is moved so that we get all coded fees.
                    ' The contract detail table is left joined so the exception id passed by the application is used.
                    If bExceptionsOnly Then
                        ' Exceptions only: inner joins with the exception ID in the where clause,
                        ' so only fee rows with a detail for this exception come back.
                        myExceptionTrans.Where = "where fs.contract_id = ced.contract_id and fs.contract_exception_detail_id = ced.contract_exception_detail_id and ce.contract_exception_id = ced.contract_exception_id and fs.cpt4_code_id = '" & mcODBC.DBCheckSingleQuotes(sExCode) & "' and fs.contract_id = '" & mcODBC.DBCheckSingleQuotes(msTransLibID) & "' and ce.contract_exception_id = '" & mcODBC.DBCheckSingleQuotes(msTransExceptionID) & "'"
                    Else
                        myExceptionTrans.Table = "fee_schedules fs LEFT JOIN contract_exception_detail ced ON (fs.contract_id = ced.contract_id and fs.contract_exception_detail_id = ced.contract_exception_detail_id and ced.contract_exception_id = '" & mcODBC.DBCheckSingleQuotes(msTransExceptionID) & "') LEFT JOIN contract_exception ce ON ce.contract_exception_id = ced.contract_exception_id "
                        myExceptionTrans.Where = "where fs.cpt4_code_id = '" & mcODBC.DBCheckSingleQuotes(sExCode) & "' and fs.contract_id = '" & mcODBC.DBCheckSingleQuotes(msTransLibID) & "' "
                    End If

                    If bIncludePast = False Then
                        ' Dates compare as YYYYMMDD text, so rows whose expiry sorts before today
                        ' are dropped.
                        myExceptionTrans.Where = myExceptionTrans.Where & " and fs.exp_date >= '" & mcODBC.DBGetDateTime("YYYYMMDD") & "'"
                    End If

                    If bExceptionsOnly Then
                        ' A row passes when any of the nine non-facility override columns is
                        ' filled.
                        myExceptionTrans.Where = myExceptionTrans.Where & " and (ced.allowed_amt_par is not null or ced.percent_par is not null or ced.reimbursed_amt_par is not null or ced.percent_nonpar is not null or ced.reimbursed_amt_nonpar is not null or ced.auth_ind is not null or ced.refer_ind is not null or ced.copay_percent is not null or ced.copay is not null)"
                    End If
                    myExceptionTrans.OrderBy = "order by fs.contract_id, fs.eff_date, fs.exp_date"
                    myExceptionTrans = Nothing                  ' Release Trans Type


                    ' Set up columns 
                    mcTrans.FormatCol(3) = TransTypeFormat.kDate     ' Effective date
                    ' Positions 3 and 4 load as formatted dates.
                    mcTrans.FormatCol(4) = TransTypeFormat.kDate     ' Expiration date

                    ' Fills masSQLData as (column, row) and leaves the row count in
                    ' monitor_iCount.
                    lStatus = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, masSQLData, iExColumns, monitor_iCount, Nothing))

                    With mctlSpread

                        ' MaxRows grows by two per fee row: 3 fee rows add 6 spread rows.
                        .MaxRows = .MaxRows + (monitor_iCount * 2)              ' Set total rows
                        For spread_iCount = 1 To monitor_iCount

                            maxspreadRows = maxspreadRows + 1
                            .row = maxspreadRows         ' Set spread row

                            .Col = ExDtlConSpreadCols.ngExDtlConKey           ' Key
                            .Text = Trim(masSQLData(1, spread_iCount))
                            .Col = ExDtlConSpreadCols.ngExDtlConCPT4          ' PLU
                            .Text = Trim(masSQLData(2, spread_iCount))

                            .Col = ExDtlConSpreadCols.ngExDtlConEffDate                  ' Start date
                            .Text = Trim(masSQLData(3, spread_iCount))
                            .Col = ExDtlConSpreadCols.ngExDtlConExpDate                  ' End date
                            .Text = Trim(masSQLData(4, spread_iCount))

                            ' ************Auth and Check Inds

                            .Col = ExDtlConSpreadCols.ngExDtlConAuthReq   ' Auth Req
                            .row = maxspreadRows
                            ' Y shows the check picture; anything else clears the cell picture.
                            If Trim(masSQLData(5, spread_iCount)) = "Y" Then
                                .TypePictPicture = pCheck
                            Else
                                .TypePictPicture = Nothing
                            End If
                            .Col = ExDtlConSpreadCols.ngExDtlConRefReq     ' Referral Req
                            .row = maxspreadRows
                            If Trim(masSQLData(6, spread_iCount)) = "Y" Then
                                .TypePictPicture = pCheck
                            Else
                                .TypePictPicture = Nothing
                            End If

                            ' ************Non-Facility Info
                            .Col = ExDtlConSpreadCols.ngExDtlConFacility ' Name
                            .row = maxspreadRows
                            ' Positions 8 to 16 go to the non-facility row and 17 to 25 to the
                            ' facility row, into the same spread columns; each amount is written
                            ' only when it is not blank.
                            .Text = "Non-Facility"

                            ' **************allowed   
                            If Trim(masSQLData(8, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExAllowed                       ' Contract allowed
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(8, spread_iCount))
                            End If

                            ' **************percent_par
                            If Trim(masSQLData(9, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExParPerc                         ' Contract percent_par
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(9, spread_iCount))
                            End If

                            ' **************reimbursed_amt_par
                            If Trim(masSQLData(10, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExParReimb                          ' Contract reimbursed_amt_par
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(10, spread_iCount))
                            End If

                            ' **************percent_nonpar
                            If Trim(masSQLData(11, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExNonParPerc                         ' Contract percent_nonpar
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(11, spread_iCount))
                            End If

                            ' **************reimbursed_amt_nonpar
                            If Trim(masSQLData(12, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExNonParReimb                          ' Contract reimbursed_amt_nonpar
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(12, spread_iCount))
                            End If

                            .Col = ExDtlConSpreadCols.ngExDtlConExAuthReq   ' Auth Req
                            .row = maxspreadRows
                            If Trim(masSQLData(13, spread_iCount)) = "Y" Then
                                .TypePictPicture = pCheck
                            Else
                                .TypePictPicture = Nothing 'Display Blank If necessary 
                            End If

                            .Col = ExDtlConSpreadCols.ngExDtlConExRefReq     ' Referral Req
                            .row = maxspreadRows

                            If Trim(masSQLData(14, spread_iCount)) = "Y" Then
                                .TypePictPicture = pCheck
                            Else
                                .TypePictPicture = Nothing 'Display Blank If necessary
                            End If

                            ' **************copay_percent
                            If Trim(masSQLData(15, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExCopayPerc                         ' Contract copay_percent
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(15, spread_iCount))
                            End If

                            ' ************copay_amount
                            If Trim(masSQLData(16, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExCopayAmount                         ' Contract copay_amount
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(16, spread_iCount))
                            End If

                            ' ************Facility Info
                            maxspreadRows = maxspreadRows + 1

                            .Col = ExDtlConSpreadCols.ngExDtlConFacility ' Name
                            .row = maxspreadRows
                            .Text = "Facility"

                            ' ***********fac_allowed
                            If Trim(masSQLData(17, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExAllowed   ' Contract fac_allowed
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(17, spread_iCount))
                            End If

                            ' ************fac_percent_par
                            If Trim(masSQLData(18, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExParPerc                         ' Contract fac_percent_par
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(18, spread_iCount))
                            End If

                            ' ************fac_reimbursed_amt_par
                            If Trim(masSQLData(19, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExParReimb                          ' Contract fac_reimbursed_amt_par
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(19, spread_iCount))
                            End If

                            ' ************fac_percent_nonpar
                            If Trim(masSQLData(20, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExNonParPerc                         ' Contract fac_percent_nonpar
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(20, spread_iCount))
                            End If

                            ' ************fac_reimbursed_amt_nonpar
                            If Trim(masSQLData(21, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExNonParReimb                         ' Contract fac_reimbursed_amt_nonpar
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(21, spread_iCount))
                            End If

                            .Col = ExDtlConSpreadCols.ngExDtlConExAuthReq   ' Auth Req
                            .row = maxspreadRows
                            If Trim(masSQLData(22, spread_iCount)) = "Y" Then
                                mctlSpread.TypePictPicture = pCheck
                            Else
                                .TypePictPicture = Nothing 'Display Blank If necessary
                            End If

                            .Col = ExDtlConSpreadCols.ngExDtlConExRefReq     ' Referral Req
                            .row = maxspreadRows
                            If Trim(masSQLData(23, spread_iCount)) = "Y" Then
                                .TypePictPicture = pCheck
                            Else
                                .TypePictPicture = Nothing 'Display Blank If necessary
                            End If

                            ' ************fac_copay_percent
                            If Trim(masSQLData(24, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExCopayPerc                         ' Contract fac_copay_percent
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(24, spread_iCount))
                            End If

                            ' ************fac_copay_amount
                            If Trim(masSQLData(25, spread_iCount)) <> Nothing Then
                                .Col = ExDtlConSpreadCols.ngExDtlConExCopayAmount                         ' Contract fac_copay_amount
                                .row = maxspreadRows
                                .Text = Trim(masSQLData(25, spread_iCount))
                            End If

                        Next spread_iCount

                    End With
                Next lExRows
            End If
        End If

        ' Position on the allowed column.
        With mctlSpread

            ' Leaves the current cell on row 1 of the allowed column and turns redraw back on.
            .Col = ExDtlConSpreadCols.ngExDtlConExAllowed
            .row = 1

            .Action = 0

            .Redraw = True

        End With
    End Sub
    ''' <summary>
    ''' Load Spread With SIM Exception Details: one spread row for each service item row of each
    ''' listed code, with its prices and the exception's amounts, place of service (shown as its
    ''' text), modifiers and revenue code.
    ''' </summary>
    ''' <param name="lNumExRows">Number of Exception Detail Rows.</param>
    Private Sub LoadSpreadSIM(ByRef lNumExRows As Integer)
        Dim iExColumns As Short
        Dim lExRows As Integer
        Dim monitor_iCount, spread_iCount, maxspreadRows As Integer
        Dim sExCode As String
        Dim bIncludePast As Boolean
        Dim bExceptionsOnly As Boolean

        ' Unlike the contract loader, each service item row gives one spread row.
        maxspreadRows = 0
        bIncludePast = mctlChkIncludePast.Checked
        bExceptionsOnly = mctlChkExceptionOnly.Checked

        Me.ClearSpread()

        If msTransExceptionID <> Nothing Then
            If lNumExRows <> 0 Then
                For lExRows = 1 To lNumExRows
                    ' The list index follows the row being read, so the list ends on its last row.
                    mobjListBox.ListIndex = lExRows - 1
                    ' Column 0 of each list row is the service item the exception rows are matched on.
                    sExCode = Trim(mobjListBox.List(lExRows - 1, 0).Text)

                    ' The rows are read with their values bound as parameters; the two dates are shown as
                    ' the transaction layer's kDate format would show them.
                    Dim sSQL As String = "select sim.sim_exception_detail_id, sim.service_item_id, sim.description, sim.cpt4_code_id, sim.eff_date, sim.exp_date, " _
                                    & "sim.current_price, sim.current_price_facility, sie.amt, sie.fac_amt, sie.place_of_service, sie.modifier_1, sie.modifier_2, sie.revenue_code " _
                                    & "from service_item_mstr sim LEFT JOIN sim_exception_detail sie ON (sie.service_item_lib_id = sim.service_item_lib_id and sie.sim_exception_detail_id = sim.sim_exception_detail_id and sie.sim_exception_id = @exception_id) " _
                                    & "where sim.service_item_lib_id = @lib_id and sim.service_item_id = @service_item_id"
                    ' Exception, library and item IDs are bound as parameters. The exception ID
                    ' sits in the join, so items without a detail still return with empty
                    ' exception columns.
                    Dim colParams As New List(Of GalraNo.Data.SmartParam)
                    colParams.Add(New GalraNo.Data.SmartParam("@exception_id", msTransExceptionID))
                    colParams.Add(New GalraNo.Data.SmartParam("@lib_id", msTransLibID))
                    colParams.Add(New GalraNo.Data.SmartParam("@service_item_id", sExCode))
                    ' With past rows hidden, expiry is compared with today as YYYYMMDD text.
                    If bIncludePast = False Then
                        sSQL = sSQL & " and sim.exp_date >= @today"
                        colParams.Add(New GalraNo.Data.SmartParam("@today", mcODBC.DBGetDateTime("YYYYMMDD")))
                    End If
                    If bExceptionsOnly Then
                        ' Exceptions only drops rows whose left join found no detail.
                        sSQL = sSQL & " and sie.sim_exception_detail_id is not null"
                    End If
                    sSQL = sSQL & " order by sim.service_item_id, sim.eff_date, sim.exp_date"

                    Dim colRows As New List(Of String())
                    ' Reader ordinals 0 to 13 land in asRow indices 1 to 14, nulls as empty
                    ' strings; asRow(0) stays unused so the indices match masSQLData.
                    Using oReader As New GalraNo.Data.SmartDataReader(sSQL, mcODBC.GetDataBaseClient(), colParams.ToArray())
                        Do While oReader.Read()
                            Dim asRow(14) As String
                            For iExColumns = 1 To 14
                                asRow(iExColumns) = If(oReader.IsDBNull(iExColumns - 1), String.Empty, oReader.GetString(iExColumns - 1))
                            Next iExColumns
                            asRow(5) = mcODBC.DBFormat(asRow(5), TransTypeFormat.kDate, False)     ' Effective date
                            asRow(6) = mcODBC.DBFormat(asRow(6), TransTypeFormat.kDate, False)     ' Expiration date
                            colRows.Add(asRow)
                        Loop
                    End Using
                    monitor_iCount = colRows.Count
                    ' Copied into masSQLData(14, n) so the fill loop reads the same (column, row)
                    ' shape as the contract loader; masSQLData keeps the last code's rows.
                    ReDim masSQLData(14, monitor_iCount)
                    For spread_iCount = 1 To monitor_iCount
                        For iExColumns = 1 To 14
                            masSQLData(iExColumns, spread_iCount) = colRows(spread_iCount - 1)(iExColumns)
                        Next iExColumns
                    Next spread_iCount

                    With mctlSpread
                        ' One spread row per data row.
                        .MaxRows = .MaxRows + monitor_iCount
                        For spread_iCount = 1 To monitor_iCount
                            maxspreadRows = maxspreadRows + 1
                            .row = maxspreadRows
                            ' Spread columns follow ExDtlSIMSpreadCols, in the order of the select list;
                            ' the place of service shows as its text.
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMKey
                            .Text = Trim(masSQLData(1, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMSIM
                            .Text = Trim(masSQLData(2, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMSIMDesc
                            .Text = Trim(masSQLData(3, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMCPT4
                            .Text = Trim(masSQLData(4, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMEffDate
                            .Text = Trim(masSQLData(5, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMExpDate
                            .Text = Trim(masSQLData(6, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMNonFacAmount
                            .Text = Trim(masSQLData(7, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMFacAmount
                            .Text = Trim(masSQLData(8, spread_iCount))
                            If Trim(masSQLData(9, spread_iCount)) <> Nothing Then
                                .Col = ExDtlSIMSpreadCols.ngExDtlSIMExNonFacAmount
                                .Text = Trim(masSQLData(9, spread_iCount))
                            End If
                            If Trim(masSQLData(10, spread_iCount)) <> Nothing Then
                                .Col = ExDtlSIMSpreadCols.ngExDtlSIMExFacAmount
                                .Text = Trim(masSQLData(10, spread_iCount))
                            End If
                            If Trim(masSQLData(11, spread_iCount)) <> Nothing Then
                                .Col = ExDtlSIMSpreadCols.ngExDtlSIMExPOS
                                ' The place-of-service code is shown as text through
                                ' POSTextFromPOSCode, which needs the list loaded by the SIM
                                ' ExceptionMode setter; an unknown code gives Nothing.
                                .Text = POSTextFromPOSCode(Trim(masSQLData(11, spread_iCount)))
                            End If
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMExMod1
                            .Text = Trim(masSQLData(12, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMExMod2
                            .Text = Trim(masSQLData(13, spread_iCount))
                            .Col = ExDtlSIMSpreadCols.ngExDtlSIMExRevCode
                            .Text = Trim(masSQLData(14, spread_iCount))
                        Next spread_iCount
                    End With
                Next lExRows
            End If
        End If

        ' Position on the exception amount column; Redraw turned off in ClearSpread is restored.
        With mctlSpread
            .Col = ExDtlSIMSpreadCols.ngExDtlSIMExNonFacAmount
            .row = 1
            .Action = 0
            .Redraw = True
        End With
    End Sub
    ''' <summary>
    ''' Clears The Spread.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearSpread()
        ' Row and column -1 address the whole sheet for the clear; MaxRows 0 then drops every row.
        With mctlSpread
            ' Without turning off redraw, you do not see the effect 
            ' of actions performed as quickly or as cleanly.
            .Redraw = False

            ' Clear everything.
            .row = -1
            .Col = -1
            .Action = 12
            .MaxRows = 0                      ' Clear MaxRows;
        End With
    End Sub

    ' Refresh using only the typed (unselected) part of the text box
    Public Sub RefreshByKeyed()

        ' Re-reads using only the text before the highlighted autocompleted part, then restores
        ' the saved row when it still exists. "SMITH" with "ITH" selected searches for "SM".
        Dim lSaveRow As Integer

        lSaveRow = mobjListBox.ListIndex
        ' Takes the selection to run to the end of the text, as UpdateText leaves it.
        msSearchText = mctlTextBox.Text.Substring(0, (Len(mctlTextBox.Text) - mctlTextBox.SelectionLength))

        If mbLoadEntireList Then
            SQL(mmSQLLoadEntireList)
        Else
            SQL(mmSQLReadAlways)
        End If
        ' A saved row of -1, or one past the new row count, is not restored.
        If mobjListBox.ListCount - 1 >= lSaveRow And lSaveRow >= 0 Then
            mobjListBox.ListIndex = lSaveRow
            mobjListBox.Selected(lSaveRow) = True
        End If

    End Sub

    ''' <summary>
    ''' Reverse of POSCodeFromPOSText: scans codes at (2, i) and returns the text at (1, i). It
    ''' returns Nothing when no code matches and an empty string for empty input.
    ''' </summary>
    Private Function POSTextFromPOSCode(ByVal sPOSCode As String) As String
        Dim iCount As Integer
        Dim iUpperBound As Integer

        If Not String.IsNullOrEmpty(sPOSCode) Then
            Dim sCompare As String
            sCompare = Nothing

            iUpperBound = UBound(masSQLComboData, 2)

            For iCount = 1 To iUpperBound
                If Trim(masSQLComboData(2, iCount)) = Trim(sPOSCode) Then Exit For
            Next

            ' Code Not Found
            If iCount > iUpperBound Then
                sCompare = Nothing
            Else
                sCompare = masSQLComboData(1, iCount)
            End If

            POSTextFromPOSCode = sCompare
        Else
            POSTextFromPOSCode = String.Empty
        End If
    End Function

    ''' <summary>
    ''' Turns YYYYMMDD into MM/DD/YYYY: characters 5-6 and 7-8 come first, then the first four.
    ''' sDate is ByRef, so the caller's string is trimmed too. Input shorter than four characters
    ''' throws from Substring.
    ''' </summary>
    Public Function FormatDate(ByRef sDate As String) As String
        sDate = Trim(sDate)
        FormatDate = Mid(sDate, 5, 2) & "/" & Mid(sDate, 7, 2) & "/" & sDate.Substring(0, 4)

    End Function

    Public Sub FilterData()
        ' Runs a find on the current msSearchText.
        SQL(mmSQLFind)
    End Sub

    ''' <summary>
    ''' Runs the delayed search. A lone "*" loads and shows the whole list; otherwise a find on
    ''' msSearchText reselects the best row and autocompletes the text.
    ''' </summary>
    Public Sub TimerEvent()

        mctlTimer.enabled = False
        If mctlTextBox Is Nothing Then Exit Sub
        If mcListBox Is Nothing Then Exit Sub
        ' "*" turns on LoadEntireList, which reads every row, drops the list in combo style, then
        ' empties the text box and deselects row 0.
        If mctlTextBox.Text = "*" Then
            LoadEntireList = True
            If miStyle = mmStyleCombo And Not mobjListBox.Visible Then
                OptimizeSizeAndPosition(mcListBox.ListCount)
                ShowListBox()
            End If
            mctlTextBox.Text = Nothing
            If mobjListBox.ListCount > 0 Then
                mobjListBox.Selected(0) = False
            End If
        Else
            ' No query runs while the full list is loaded or while another read holds mbEnabled
            ' off.
            If mbLoadEntireList = False And mbEnabled = True Then
                ' A one-character search is upper-cased on Oracle.
                If mcODBC.DBMS = DBMSList.kOracle And Len(msSearchText) = 1 Then
                    msSearchText = UCase(msSearchText)
                End If
                SQL(mmSQLFind)


                ' The text and callback update only when the read left a current row.
                If mcListBox.ListCount <> 0 Then
                    If mcListBox.ListIndex >= 0 Then
                        ' After a keypress found no match in the old rows, the fresh rows are
                        ' searched from the current index and the match is selected.
                        If msReload Then
                            Dim iFound As Integer = mcListBox.SearchList(mobjListBox.ListIndex, miSearchColumn, msSearchText, Nothing)
                            If iFound >= 0 Then mobjListBox.Selected(iFound) = True
                            msReload = False
                        End If
                        Me.UpdateText()
                        ProcessCallback()
                    End If
                End If
            End If
        End If
        mctlTimer.Enabled = False

    End Sub

    ''' <summary>
    ''' Handles each key in the text box. ProcessKey rebuilds msSearchText, then the loaded list is
    ''' searched and the text autocompleted. When the list has no match, the timer is armed so
    ''' TimerEvent queries after the key interval.
    ''' </summary>
    Public Sub TextBoxKeyPress(ByRef oKeyPressArgs As KeyEventArgs)
        Dim iKeyCode As Short
        Dim iSelLength As Short
        Dim iResult As Integer
        Dim lSaveRow As Integer

        iKeyCode = CType(oKeyPressArgs.KeyCode, Short)

        If mbEnabled = False Then Exit Sub

        miLastKey = iKeyCode

        ' Begin-with mode does all of the autocompletion; Any mode only rebuilds the text, runs
        ' the callback and restarts the timer.
        If miSearchMode = mmSearchModeBegin Then        ' If Searching Begins With.
            ' Code 45 is swallowed in zip code mode.
            If (iKeyCode = 45) And (miPredefined = mmPredefinedZip) Then   ' If a minus key pressed and zip code mode, ignore it.
                oKeyPressArgs.Handled = True
            ElseIf (iKeyCode >= 32) And (iKeyCode <= 126) Then    ' If a valid data key pressed.
                mctlTimer.Enabled = False             ' reset Timer on data entry.
                ' A zero selection length means nothing was
                ' auto-completed, which the final branch below relies on.
                iSelLength = mctlTextBox.SelectionLength

                ProcessKey(oKeyPressArgs)                         ' Set Search Text.

                ' Key codes 97 to 122 search the database at once instead of waiting for the
                ' timer.
                If (iKeyCode >= 97) And (iKeyCode <= 122) Then    ' If Common Key Pressed Fill List Immediately
                    TimerEvent()
                End If

                If mcListBox.ListCount > 0 Then
                    ' Searches from the current row first; with the whole list loaded, a miss
                    ' retries from row 0.
                    iResult = mcListBox.SearchList(mobjListBox.ListIndex, miSearchColumn, msSearchText, Nothing)
                Else
                    iResult = -1
                End If

                If (iResult = -1) And (mbLoadEntireList) Then
                    If mcListBox.ListCount > 0 Then
                        iResult = mcListBox.SearchList(0, miSearchColumn, msSearchText, Nothing)
                    Else
                        iResult = -1
                    End If
                End If

                ' No match: the text becomes exactly the typed text with the caret at the end, the
                ' timer is armed, and msReload tells TimerEvent to reselect after its read.
                If iResult = -1 Then                    ' If No Match Found.
                    mctlTimer.Enabled = True
                    mctlTextBox.Text = msSearchText
                    mctlTextBox.SelectionStart = mctlTextBox.TextLength
                    msReload = True
                ElseIf iResult <> mobjListBox.ListIndex Then
                    If mobjListBox.MultiSelect Then
                        mobjListBox.MultiSelect = False
                        mobjListBox.MultiSelect = True
                    End If
                    mobjListBox.Selected(iResult) = True
                    UpdateText()
                    ProcessCallback()
                    If miStyle = mmStyleCombo And mbAutoDropList And Not mobjListBox.Visible Then
                        OptimizeSizeAndPosition(mcListBox.ListCount)
                        ShowListBox()
                    End If
                Else
                    ' Same row: reselect and call back only when the row was not selected or
                    ' nothing had been autocompleted; otherwise just redraw the autocompleted
                    ' text.
                    If Not mobjListBox.Selected(mobjListBox.ListIndex) Or iSelLength = 0 Then
                        If mobjListBox.MultiSelect Then
                            mobjListBox.MultiSelect = False
                            mobjListBox.MultiSelect = True
                            mobjListBox.ListIndex = iResult
                        End If
                        mobjListBox.Selected(iResult) = True
                        UpdateText()
                        ProcessCallback()
                        If miStyle = mmStyleCombo And mbAutoDropList And Not mobjListBox.Visible Then
                            OptimizeSizeAndPosition(mcListBox.ListCount)
                            ShowListBox()
                        End If
                    Else
                        UpdateText()
                    End If
                End If
            ElseIf iKeyCode = Keys.Back Then              ' If a backspace pressed.
                ' Backspace searches from row 0, since the shorter text may match an earlier row.
                mctlTimer.Enabled = False
                ProcessKey(oKeyPressArgs)
                If mcListBox.ListCount > 0 Then
                    iResult = mcListBox.SearchList(0, miSearchColumn, msSearchText, Nothing)
                Else
                    iResult = -1
                End If
                If iResult = -1 Then                ' If No Match Found.
                    mctlTimer.Enabled = True
                ElseIf (iResult = 0) And (mcListBox.ListIndex = 0) Then  ' else If At Beginning of List.
                    ' A match at row 0 that is already current still arms the timer, so a fresh
                    ' read follows the shorter text.
                    mctlTimer.Enabled = True
                    If mctlTextBox.Text <> Nothing Then UpdateText()
                ElseIf iResult <> mcListBox.ListIndex Then   ' else If New SearchText Found.
                    ' The callback runs only when the selected row actually moved, or for row 0
                    ' with an emptied text box.
                    lSaveRow = mobjListBox.ListIndex
                    If mobjListBox.MultiSelect Then
                        mobjListBox.MultiSelect = False
                        mobjListBox.MultiSelect = True
                        mobjListBox.ListIndex = iResult
                    End If
                    mobjListBox.Selected(iResult) = True
                    If mctlTextBox.Text <> Nothing Then
                        UpdateText()
                        If iResult <> lSaveRow Then ProcessCallback()
                    Else
                        If iResult = 0 Then ProcessCallback()
                    End If
                Else                                ' else If Text Matches Find Result.
                    If mctlTextBox.Text <> Nothing Then UpdateText()
                End If
            ElseIf iKeyCode = Keys.Enter Then ' If An Enter
                ' Enter in combo style opens the list, reading first, or, when the list is open,
                ' puts focus back in the text box and closes it. Or does not short-circuit, so
                ' ForceRead runs whenever the list is closed.
                If miStyle = mmStyleCombo Then
                    If Not mobjListBox.Visible Then
                        If Not mbAutoDropList Or Not ForceRead() Then
                            OptimizeSizeAndPosition(mcListBox.ListCount)
                            ShowListBox()
                        End If

                        ' Close the ListBox
                    Else
                        ' Focus passes to the list and then back to the text box unless
                        ' ListBoxKeepFocus is set.
                        If mobjListBox.ListIndex > -1 Then mobjListBox.Focus()
                        If mctlTextBox.Visible And Not mbListBoxKeepFocus Then mctlTextBox.Focus()

                        ' Manually Close the List
                        CloseListBoxForm()
                    End If
                End If
            ElseIf iKeyCode = Keys.Escape Then             ' If an ESC key pressed.
                ' Escape closes the list in combo style and runs the close callback when enabled.
                If miStyle = mmStyleCombo Then
                    mobjListBox.Visible = False
                    CloseListBoxForm()
                    If mbCallbackListClose Then ProcessCallback()
                End If
            End If
        ElseIf miSearchMode = mmSearchModeAny Then             ' else If Search Contains
            ' Any mode: the callback runs on each key and the timer is restarted for the read.
            mctlTimer.Enabled = False
            ProcessKey(oKeyPressArgs)    ' Set Search Text.
            ProcessCallback()
            mctlTimer.Enabled = True
        End If
    End Sub
    ' Go
    Public Sub Go()


        ' Prepares the list layout for the style, re-applies fixed column widths, places the
        ' button, optionally preloads, marks the search column and runs an initial search from
        ' InitTextValue. It runs after SetDefault and the column and Trans settings.
        mcMisc.MessageBoxTitle = "GalraNo"

        ' A loaded full list survives; otherwise the text and list start empty.
        If Not mbLoadEntireList Then Me.Clear()
        mctlTimer.Enabled = False

        msReload = False

        ' Text-list style keeps the list permanently under the text box, with a header and no
        ' button.
        If miStyle = mmStyleTextList Then

            ' Set up list box.
            With mcListBox
                .ColHeaderAppearance = miColHeaderAppearance
                .SetHeader()
                .RecalcHorizontalExtent()
            End With

            With mobjListBox
                If mbAutoSizeAndPositionListBox Then
                    .Left = mctlTextBox.Left + miTextBoxLeftOffset
                    .Width = mctlTextBox.Width
                    ' The top sits below the text box plus miTextListHeightOffset, which is 2
                    ' after SetDefault.
                    .Top = mctlTextBox.Top + miTextBoxTopOffset + mctlTextBox.Height + miTextListHeightOffset
                End If
                .Appearance = 1
                .BorderStyle = BorderStyle.None
            End With

            If mctlButton IsNot Nothing Then
                mctlButton.Visible = False
            End If
        ElseIf miStyle = mmStyleCombo Then

            ' Set up list box.
            mcListBox.ColHeaderAppearance = ListBoxHeaderAppearance.lbHeaderNone

            ' Combo style places the list directly under the text box, with a single border and
            ' out of the tab order.
            With mobjListBox
                .Left = mctlTextBox.Left + miTextBoxLeftOffset
                .Top = mctlTextBox.Top + miTextBoxTopOffset + mctlTextBox.Height
                .Appearance = 0
                .BorderStyle = BorderStyle.FixedSingle
                .TabStop = False
            End With
            If mctlButton IsNot Nothing Then
                If Not mctlTextBox.Visible And Not mbCitrixKludge Then mctlButton.Visible = True
            End If
        End If

        ListBoxColumnSize()

        SizeAndPositionButton()

        ' Turn on and off Auto-Drop List
        mbSaveAutoDropList = mbAutoDropList

        ' Restacks the text box, list and button so the list and button draw over neighbouring
        ' controls.
        UpdateZOrder()

        ' PreLoad with BypassSQL marks the list full without reading. Otherwise a count at or
        ' below twice TransMaxRecords loads everything, for example up to 100 rows with the
        ' default 50. BypassCount skips the preload.
        If mbPreLoad Then
            If mbBypassSQL Then
                mbLoadEntireList = True

            Else
                If Not mbBypassCount Then
                    SQL(mmSQLCount)
                    If mlCount <= miTransMaxRecords * 2 Then
                        mbLoadEntireList = True
                        SQL(mmSQLLoadEntireList)
                    End If
                End If

            End If
        End If

        ' With beveled headers the search-column marker moves from the old column to the current
        ' one and the rows are sorted on it.
        If mobjListBox.ColHeaderAppearance = ListBoxHeaderAppearance.lbHeaderBeveled Then
            mobjListBox.ColumnPicture(miOldColNum) = Nothing
            mobjListBox.ColumnPicture(miSearchColumn) = pSearchColumn
            mobjListBox.SortDependents(0, miSearchColumn, ListBoxSort.lbSortText, False, "")
            miOldColNum = miSearchColumn
        End If
        ' An initial text runs TimerEvent at once instead of waiting for a key.
        If msInitTextValue <> String.Empty Then
            mctlTextBox.Text = msInitTextValue
            msSearchText = msInitTextValue
            TimerEvent()
        End If

    End Sub
    ''' <summary>
    ''' Puts back the stored width of each non-sizable column whose list width has drifted,
    ''' recalculating the horizontal extent after each change.
    ''' </summary>
    Public Sub ListBoxColumnSize()
        Dim iColCount As Short
        Dim iCount As Short

        iColCount = CType(mcListBox.Columns, Short)
        With mcListBox
            For iCount = 0 To iColCount - 1
                If Not mabColumnSizable(iCount) And (.ColumnWidth(iCount) <> maiColumnWidth(iCount)) Then
                    .ColumnWidth(iCount) = maiColumnWidth(iCount)
                    .RecalcHorizontalExtent()
                End If
            Next
        End With
    End Sub


    ' Button Click
    Public Sub ButtonClick()
        ' Toggles the list from the button. Opening reads with empty search text and selects the
        ' row matching the text box, or the override text in the override column; closing
        ' repositions the list and then closes it.
        Dim iResult As Short

        If Not mbEnabled Then Exit Sub

        If Not mobjListBox.Visible Then
            ' With msSearchText cleared, the read uses the pattern % alone on the search column.
            msSearchText = Nothing
            ' Manually Open the List
            If Not mbAutoDropList Or Not ForceRead() Then
                ShowListBox()
                ' iResult stays 0 when no search runs, so row 0 is selected in that case.
                If OverrideSearchText Is Nothing Then
                    If mctlTextBox.Text <> Nothing Then
                        iResult = mcListBox.SearchList(0, miSearchColumn, mctlTextBox.Text, Nothing)
                    End If
                Else
                    If Not OverrideSearchText = Nothing Then
                        iResult = mcListBox.SearchList(0, OverrideSearchColumn, OverrideSearchText, Nothing)
                    End If
                End If
                If mobjListBox.ListCount > 0 And iResult >= 0 Then mobjListBox.Selected(iResult) = True
            End If

            ' Manually Close the List
        Else
            OptimizeSizeAndPosition(mcListBox.ListCount)
            CloseListBoxForm()
        End If

        If mctlTextBox.Visible Then
            If mctlTextBox.Visible Then mctlTextBox.Focus()

        End If

    End Sub
    ' Text Box Key Down
    Public Sub TextBoxKeyDown(ByRef KeyCodeArg As KeyEventArgs, ByRef Shift As Short)
        ' Moves the selection with arrow and page keys and mirrors the row into the text box;
        ' Alt+Up closes and Alt+Down opens the combo list.
        Dim iSaveRow As Integer
        Dim bForcedRead As Boolean

        If mbEnabled = False Then Exit Sub

        With mobjListBox
            iSaveRow = .ListIndex

            Select Case KeyCodeArg.KeyCode
                Case Keys.Up  ' Up Arrow
                    If KeyCodeArg.Alt And (miStyle = mmStyleCombo) Then   ' Close List.
                        If mobjListBox.Visible Then
                            mobjListBox.Visible = False
                            CloseListBoxForm()
                            If mbCallbackListClose Then ProcessCallback()
                        End If
                    Else
                        ' Up stops at row 0; with a single unselected row it just selects that
                        ' row.
                        If .ListIndex > 0 Then
                            If .MultiSelect Then
                                .MultiSelect = False
                                .MultiSelect = True
                            End If
                            .ListIndex = .ListIndex - 1
                            .Selected(.ListIndex) = True
                            UpdateTextKeyDown(iSaveRow)
                        ElseIf .ListCount = 1 AndAlso Not .Selected(.ListIndex) Then
                            .Selected(.ListIndex) = True
                            UpdateTextKeyDown(iSaveRow)
                        End If
                    End If
                    KeyCodeArg.Handled = True

                Case Keys.Down  ' Down Arrow
                    If KeyCodeArg.Alt And (miStyle = mmStyleCombo) Then
                        ' Alt+Down reads first and shows the list when rows came back; otherwise,
                        ' under SelectFromList, it warns and returns focus to the text box.
                        If Not mobjListBox.Visible Then   ' Open List.
                            bForcedRead = ForceRead()
                            If mcListBox.ListCount > 0 Then ' if listcount > 0 then show the list
                                ShowListBox()
                            Else
                                ' if no listcount either show the SuppressNoMatchMsg message or set the Focus to the Texbox
                                If mbSelectFromList Then                          ' If Select From List Enabled.
                                    If Not mbSuppressNoMatchMsg Then mcMisc.ShowMessageBox("There are no matches to show.  Please enter search text.", MsgBoxStyle.Exclamation, "")
                                    If mctlTextBox.Visible Then mctlTextBox.Focus()
                                End If
                            End If
                        Else
                            ' Alt+Down on an open list only runs the close callback; it leaves the
                            ' list visible.
                            If mbCallbackListClose Then ProcessCallback()
                        End If

                    ElseIf .ListIndex + 1 < .ListCount Then
                        ' The first Down on an unselected list selects row 0 instead of skipping
                        ' to row 1, and iSaveRow -1 then forces the callback. A lone selection on
                        ' row 0 is treated as a selection, so Down moves past it.
                        Dim bLastItemOnFirstRowAndFirstSelect As Boolean
                        bLastItemOnFirstRowAndFirstSelect = False
                        If SelectCount = 1 And .Selected(0) Then
                            bLastItemOnFirstRowAndFirstSelect = True
                        End If

                        If .MultiSelect Then
                            .MultiSelect = False
                            .MultiSelect = True
                        End If
                        If Not .Selected(.ListIndex) And .ListIndex = 0 And Not bLastItemOnFirstRowAndFirstSelect Then
                            iSaveRow = -1
                        Else
                            .ListIndex = .ListIndex + 1
                        End If
                        .Selected(.ListIndex) = True
                        UpdateTextKeyDown(iSaveRow)
                    ElseIf .ListCount = 1 AndAlso Not .Selected(.ListIndex) Then
                        .Selected(.ListIndex) = True
                        UpdateTextKeyDown(iSaveRow)
                    End If
                    KeyCodeArg.Handled = True

                Case Keys.PageUp ' Page Up
                    ' PageUp and PageDown move by miListItems rows, clamped to the first or last
                    ' row. With 8 shown, PageUp from row 20 goes to 12 and from row 5 to 0.
                    If mcListBox.ListIndex - miListItems > 0 Then
                        If mobjListBox.MultiSelect Then
                            mobjListBox.MultiSelect = False
                            mobjListBox.MultiSelect = True
                        End If
                        .ListIndex = .ListIndex - miListItems
                        .Selected(.ListIndex) = True
                    ElseIf .ListCount > 0 Then
                        If .MultiSelect Then
                            .MultiSelect = False
                            .MultiSelect = True
                        End If
                        .ListIndex = 0
                        .Selected(0) = True
                    End If
                    UpdateTextKeyDown(iSaveRow)
                    KeyCodeArg.Handled = True

                Case Keys.PageDown  ' Page Down
                    ' PageDown from row 3 in a list of 10 tries 3 + 8 = 11, which is past the end,
                    ' so it lands on row 9.
                    If .ListIndex + miListItems < .ListCount Then
                        If .MultiSelect Then
                            .MultiSelect = False
                            .MultiSelect = True
                        End If
                        .ListIndex = .ListIndex + miListItems
                        .Selected(.ListIndex) = True
                    ElseIf .ListCount > 0 Then
                        If .MultiSelect Then
                            .MultiSelect = False
                            .MultiSelect = True
                        End If
                        .ListIndex = .ListCount - 1
                        .Selected(.ListIndex) = True
                    End If
                    UpdateTextKeyDown(iSaveRow)
                    KeyCodeArg.Handled = True

                Case Keys.Delete
                    ' Delete stops a pending timed search.
                    mctlTimer.Enabled = False
            End Select

        End With

    End Sub

    ''' <summary>
    ''' Shows the search column of the current row with the caret at the end, calling back only when
    ''' the row changed from lSaveRow.
    ''' </summary>
    Private Sub UpdateTextKeyDown(ByRef lSaveRow As Integer)
        ' Get text from the current list row
        mctlTextBox.Text = TextMatrix(mcListBox.ListIndex, miSearchColumn)
        mctlTextBox.SelectionStart = Len(mctlTextBox.Text)
        If lSaveRow <> mcListBox.ListIndex Then
            ProcessCallback()
        End If

    End Sub

    ' Process Key
    Private Sub ProcessKey(ByRef oKeyPressArgs As KeyEventArgs)
        ' Rebuilds the text from the key and the current selection, writes it to both msSearchText
        ' and the text box, and marks the key handled so the text box does not insert it again.
        Dim iKeyCode As Short
        Dim sLeft As String = String.Empty
        Dim sRight As String = String.Empty
        Dim iSelStart As Short
        Dim iSelLength As Short
        Dim sSelText As String
        Dim sText As String

        iKeyCode = oKeyPressArgs.KeyCode
        iSelStart = mctlTextBox.SelectionStart
        If iSelStart < 0 Then iSelStart = 0                  ' Debug for WinNT 4.0 Bug.
        iSelLength = mctlTextBox.SelectionLength
        sSelText = mctlTextBox.SelectedText
        sText = mctlTextBox.Text

        ' sLeft is the text before the selection and sRight the text after it: "SMITH" with "ITH"
        ' selected gives "SM" and an empty sRight.
        If Len(mctlTextBox.SelectedText) > 0 Then
            If mctlTextBox.SelectionStart >= 0 Then
                sLeft = sText.Substring(0, iSelStart)
                sRight = Right(sText, Len(sText) - Len(sSelText) - Len(sLeft))
            End If
        Else
            If mctlTextBox.SelectionStart >= 0 Then
                sLeft = sText.Substring(0, iSelStart)
                sRight = Right(sText, Len(sText) - Len(sLeft) - mctlTextBox.SelectionLength)
            End If
        End If

        If iKeyCode = Keys.Back Then                            ' If backspace key pressed.
            ' When the selection reaches the end, or nothing is selected mid-text, the character
            ' before the caret goes too. "SMITH" with "ITH" selected becomes "S"; "SMITH" with the
            ' caret at 2 and no selection gives "S" and "ITH", so "SITH".
            If ((sLeft.Length >= 1) And (sRight.Length = 0)) Or _
                    ((iSelLength = 0) And (iSelStart > 0) And (Not sText = Nothing)) Then
                msSearchText = sLeft.Substring(0, sLeft.Length - 1) & sRight
                mctlTextBox.Text = msSearchText
                mctlTextBox.SelectionStart = iSelStart - 1
                oKeyPressArgs.Handled = True
                Exit Sub
            ElseIf (Len(sLeft) >= 1) And (Not Len(sRight) = iSelLength) Then
                ' A selection that stops short of the end is removed on its own: "SMITH" with "M"
                ' selected gives "SITH".
                msSearchText = sLeft & sRight
                mctlTextBox.Text = msSearchText
                mctlTextBox.SelectionStart = iSelStart
                oKeyPressArgs.Handled = True
                Exit Sub
            Else
                ' Otherwise only the text after the selection is kept: "SMITH" with "SMI" selected
                ' from the start gives "TH".
                msSearchText = sRight
                mctlTextBox.Text = msSearchText
                mctlTextBox.SelectionStart = 0
                oKeyPressArgs.Handled = True
                Exit Sub
            End If
        ElseIf iKeyCode = 0 Then                                ' If delete key pressed.
            ' Key code 0 removes the selection only.
            msSearchText = sLeft & sRight
            mctlTextBox.Text = msSearchText
            oKeyPressArgs.Handled = True
            Exit Sub
        Else                                                    ' Data key pressed.
            ' A data key replaces the selection with Chr of its key code, so "SMITH" with "ITH"
            ' selected and code 65 gives "SMA".
            msSearchText = sLeft & Chr(iKeyCode) & sRight
            mctlTextBox.Text = msSearchText
            mctlTextBox.SelectionStart = iSelStart + 1
            oKeyPressArgs.Handled = True
        End If

    End Sub
    ' Update Text
    Private Sub UpdateText()
        ' Begin mode only: fills the text box from the current row and selects the part past
        ' msSearchText. msSearchText "SM" with row "SMITH" leaves "SM" plain and "ITH" selected,
        ' so the next key replaces the guess.
        If miSearchMode = mmSearchModeBegin Then
            With mctlTextBox

                If mbListBoxClicked Then
                    mbListBoxClicked = False
                Else
                    ' clearing of the textbox is done when the txtChange event happens. Need to resolve for listbox not populated situation
                    ' by clearing the textbox if is needed.
                    If (Me.ListBox.ListIndex < 0) Then
                        .Clear()
                    End If
                End If

                ' Selects correct row of the listbox if there is no match found.
                If (Me.ListBox.ListCount = 0) Then
                    ' An empty list sets the index to -1; TextMatrix then returns Nothing and the
                    ' text box empties.
                    Me.ListBox.ListIndex = -1
                End If

                .SelectionLength = 0
                .SelectionStart = 0
                If DisplayColumn = -1 Then
                    .Text = TextMatrix(mcListBox.ListIndex, miSearchColumn)
                Else
                    .Text = TextMatrix(mcListBox.ListIndex, miDisplayColumn)
                End If
                .SelectionStart = Len(msSearchText)
                ' When the row text is shorter than the search text, nothing is selected.
                If Len(.Text) >= Len(msSearchText) Then
                    .SelectionLength = Len(.Text) - Len(msSearchText)
                Else
                    .SelectionLength = 0
                End If

            End With
        End If
    End Sub
    ' Text Box Got Focus

    Public Sub TextBoxGotFocus()
        Dim iIndex As Integer

        If mbEnabled = False Then Exit Sub
        ' The entry work runs once per focus stay; DoLostFocus resets mbSearchFocus.
        If Not mbSearchFocus Then
            mbSearchFocus = True

            msSaveText = mctlTextBox.Text
            ' With the full list loaded, the row matching the current text is selected again.
            If miStyle = mmStyleCombo And mbLoadEntireList Then
                msSearchText = msSaveText
                If Not msSearchText = Nothing Then
                    iIndex = mcListBox.SearchList(0, miSearchColumn, msSearchText, Nothing)
                    If mobjListBox.ListCount > 0 And iIndex >= 0 Then
                        mobjListBox.Selected(iIndex) = True
                    End If
                    UpdateText()
                End If
            ElseIf miStyle = mmStyleCombo And mobjListBox.ListCount = 0 Then ' Issue with fail search--case-sensitive 
                ' An empty combo list is re-read from the current text. Auto drop is switched off
                ' around the read so focusing does not pop the list open, and empty text skips the
                ' read in that case.
                msSearchText = msSaveText
                If mbAutoDropList Then
                    mbAutoDropList = False
                    If Not msSearchText = Nothing Then
                        SQL(mmSQLReadAlways)
                    End If
                    mbAutoDropList = True
                Else
                    SQL(mmSQLReadAlways)
                End If
            End If

        End If

        With mctlTextBox

            ' Non-empty text is fully selected, unless the list is open past row 0, in which case
            ' the autocomplete selection is redrawn.
            If Len(.Text) > 0 Then
                If mobjListBox.Visible And mobjListBox.ListIndex > 0 Then
                    UpdateText()
                Else
                    .SelectionStart = 0
                    .SelectionLength = Len(mctlTextBox.Text)
                End If
            Else
                .SelectionStart = 0
            End If
        End With

    End Sub
    Public Sub TextBoxLostFocus()
        ' Delegates to InternalTextBoxLostFocus.
        InternalTextBoxLostFocus()


    End Sub

    Public Sub InternalTextBoxLostFocus()
        If Not mbEnabled Then Exit Sub

        ' Errors from the late-bound button calls are skipped. Focus moving into the list or
        ' button keeps the search open; only focus going elsewhere runs DoLostFocus.
        On Error Resume Next
        If Not (mobjListBox.Focused Or (Not (mctlButton Is Nothing) AndAlso mctlButton.Focused())) Then
            DoLostFocus()
        End If
        ' Auto drop returns to the value saved by Go, undoing any switch-off made on focus entry.
        mbAutoDropList = mbSaveAutoDropList
    End Sub
    ''' <summary>
    ''' Finishes a combo search when focus leaves: a pending timed search runs now, the list closes,
    ''' and unmatched text is replaced under SelectFromList.
    ''' </summary>
    Private Sub DoLostFocus()
        If Not mbEnabled Then Exit Sub
        On Error Resume Next
        If miStyle = mmStyleCombo Then
            If mctlTimer.Enabled Then TimerEvent()

            CloseListBoxForm()
            If mbCallbackListClose Then ProcessCallback()

            ' Text returns Nothing unless the text matches the selected row, so "SMX" over a
            ' selected "SMITH" row is cleared.
            If mbSelectFromList And Changed Then
                mctlTextBox.Text = Text
            End If
            mctlTextBox.SelectionStart = 0
            If Not (mctlFormCancel Is Nothing) AndAlso Not mctlFormCancel.isdisposed() Then


                ' When the cancel form is the one being closed, mbSearchFocus is left set.
                If mlLastHwnd = mctlFormCancel.Handle Then
                    ' No Search Callback Needed if the Active Form is Being Closed
                    Exit Sub
                End If

            End If


        End If

        mbSearchFocus = False

    End Sub

    ''' <summary>
    ''' Handles a click in the list. A left click with area ssHitCellContent makes column ColNum the
    ''' search column; an ssHitCol click commits the current row; then combo style hides the list
    ''' and the callback runs.
    ''' </summary>
    Public Sub ListBoxItemClick(ByVal Index As Integer, ByVal ColNum As Integer, ByVal AreaType As Integer, ByVal Button As Integer, ByVal Shift As Integer)
        If mbEnabled = False Then Exit Sub
        If AreaType = HitTestConstants.ssHitCellContent And Button = 1 Then
            ' Issue with fail search--case-sensitive 
            miSearchColumn = CType(ColNum, Short)
            ' Without a full list the text and rows are cleared for a new search on the new
            ' column. With one, the rows are sorted on that column, row 0 is selected and its text
            ' shown.
            If mbLoadEntireList = False Then
                Me.Clear()
            Else
                If mobjListBox.ListCount > 0 Then
                    mobjListBox.SortDependents(-1, ColNum, ListBoxSort.lbSortText, False, "")
                    If mobjListBox.MultiSelect Then
                        mobjListBox.MultiSelect = False
                        mobjListBox.MultiSelect = True
                        mobjListBox.ListIndex = 0
                    End If
                    mobjListBox.Selected(0) = True
                    On Error Resume Next
                    mctlTextBox.Clear()
                    mctlTextBox.SelectionLength = 0
                    mctlTextBox.SelectionStart = 0
                    mctlTextBox.Text = mcListBox.TextMatrix(mcListBox.ListIndex, miSearchColumn, Nothing)
                End If
            End If
            ' The marker picture moves to the clicked column.
            mobjListBox.ColumnPicture(miOldColNum) = Nothing
            mobjListBox.ColumnPicture(ColNum) = pSearchColumn
            miOldColNum = miSearchColumn
            On Error GoTo 0
            If mctlTextBox.Visible And Not mbListBoxKeepFocus Then
                mctlTextBox.Focus()
            End If
        ElseIf AreaType = HitTestConstants.ssHitCol And Button = 1 And Me.Style = mmStyleCombo Then
            ListBoxItemChange(mobjListBox.ListIndex, True)
        ElseIf AreaType = HitTestConstants.ssHitCol Then    ' a double click on a combo box does not return an item change but does set AreaType to ssHitCol
            ListBoxItemChange(mobjListBox.ListIndex, True)
        ElseIf mctlTextBox.Visible And Not mbListBoxKeepFocus Then
            mctlTextBox.Focus()
        End If
        ' Style 0 is combo, so the list hides after any click.
        If Me.Style = 0 Then
            mobjListBox.Visible = False
        End If
        ProcessCallback()
    End Sub

    ''' <summary>
    ''' Copies the selected row into the text box only while the list has focus, so selection
    ''' changes made in code are ignored; the flag makes the next UpdateText keep this text.
    ''' </summary>
    Public Sub ListBoxItemChange(ByVal Index As Integer, Optional ByRef bSkipProcess As Boolean = False)
        If mbEnabled = False Then Exit Sub
        If mobjListBox.Focused Then
            mbListBoxClicked = True
            If mobjListBox.ListIndex > -1 Then
                mctlTextBox.Text = mobjListBox.List(mobjListBox.ListIndex, miSearchColumn).Text()
            End If
            ' The caret goes before the last character, or to 0 for empty text.
            mctlTextBox.SelectionStart = IIf(mctlTextBox.Text.Length > 0, Len(mctlTextBox.Text) - 1, 0)
            If mctlTextBox.Visible And Not mbListBoxKeepFocus Then
                mctlTextBox.Focus()
            End If
            ' A True bSkipProcess runs the callback; ListBoxItemClick passes True.
            If bSkipProcess Then ProcessCallback()
        End If
    End Sub
    Public Sub ListBoxMouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If mbEnabled = False Then Exit Sub

        ' mbMattHack is to handle a .NET onChange event.  If you scroll past the end of the list box
        ' The last item goes unselected.  We handle this in MouseMove.  Since we have disallowed the
        ' scroll bar, MouseMove is going to get hit only when the user is intending to mouse over an
        ' item.

        If mbMattHack Then
            mbMattHack = False
            Exit Sub
        End If

        ' Combo lists highlight the row under the mouse.
        If miStyle = mmStyleCombo Then
            mobjListBox.FlybyHighlight = True
        End If
    End Sub
    Public Sub ListBoxMouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef y As Single)
        If mbEnabled = False Then Exit Sub
    End Sub
    ''' <summary>
    ''' Sets column widths and the list width once per sizing cycle, tracked by mbSizedOnce, never
    ''' narrower than the text box.
    ''' </summary>
    Private Sub SizeListBox()

        Dim iColCount As Short
        Dim iCount As Short
        Dim iColWidth As Short
        Dim iWidth As Short

        ' Auto width: sizable columns get their optimal width plus 6.67 and the rest keep theirs,
        ' then 20 is added. Columns of 100 and 50 give 170, and the last column is finally set to
        ' 7.
        If mbAutoSizeListWidth And Not mbSizedOnce Then
            iColCount = CType(Columns, Short)
            iWidth = 0

            For iCount = 0 To iColCount - 1
                If mabColumnSizable(iCount) Then
                    iColWidth = CType(mobjListBox.CalcOptimalColumnWidth(iCount) + 6.6666666666666661, Short)
                    mobjListBox.ColumnWidth(iCount) = iColWidth
                    iWidth = iWidth + iColWidth
                Else
                    iWidth = iWidth + mobjListBox.ColumnWidth(iCount)
                End If
            Next
            mobjListBox.ColumnWidth(iColCount - 1) = iColWidth + 6.6666666666666661
            iWidth = CType(iWidth + 20, Short)
            mobjListBox.ColumnWidth(iColCount - 1) = 7            ' Set column up to full length.
            ' A list narrower than the text box is widened to match it.
            If iWidth > mctlTextBox.Width Then
                mobjListBox.Width = iWidth
            Else
                mobjListBox.Width = mctlTextBox.Width
            End If
            miSaveWidth = iWidth
            mbSizedOnce = True
        ElseIf Not mbSizedOnce Then
            ' Without auto width, the current column widths are summed and 20 added.
            iColCount = CType(Columns, Short)
            iWidth = 0
            For iCount = 0 To iColCount - 1
                iWidth = iWidth + mobjListBox.ColumnWidth(iCount)
            Next
            iWidth = CType(iWidth + 20, Short)
            If iWidth > mctlTextBox.Width Then
                mobjListBox.Width = iWidth
            Else
                mobjListBox.Width = mctlTextBox.Width
            End If
            miSaveWidth = iWidth
            mbSizedOnce = True
        End If
        ' DoEvents lets pending messages run, including the resize, before the caller continues.
        Application.DoEvents()

    End Sub
    ''' <summary>
    ''' Stacks the text box, then the list, then the button on top, so the button draws over the
    ''' text box and the list over sibling controls.
    ''' </summary>
    Private Sub UpdateZOrder()
        mctlTextBox.BringToFront()
        mobjListBox.BringToFront()
        If Not mctlButton Is Nothing Then
            mctlButton.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' Sets the drop height from the row count and picks a left edge and width that keep the list
    ''' inside its parent; lNumRows is ByRef but is not changed.
    ''' </summary>
    Public Sub OptimizeSizeAndPosition(ByRef lNumRows As Integer)
        Dim iHeight As Short
        Dim iWidth As Short
        Dim iTop As Short
        Dim iLeft As Short
        Dim iBottomSpace As Short
        Dim iRightSpace As Short
        Dim iParentHeight As Short
        Dim iParentWidth As Short

        iParentHeight = CType(mobjListBox.Parent.Height, Short)
        iParentWidth = CType(mobjListBox.Parent.Width, Short)
        iTop = CType(mctlTextBox.Top + miTextBoxTopOffset, Short)
        ' iBottomSpace is the room under the text box. iLeft starts as the text box's right edge,
        ' the room available for a right-aligned list, and iRightSpace is the room from the text
        ' box's left edge to the parent's right.
        iBottomSpace = iParentHeight - (mctlTextBox.Top + miTextBoxTopOffset + mctlTextBox.Height)
        iLeft = CType(mctlTextBox.Left + miTextBoxLeftOffset + mctlTextBox.Width, Short)
        iRightSpace = iParentWidth - (mctlTextBox.Left + miTextBoxLeftOffset)

        ' Size the height
        ' miListItems is the number of items shown by the list; fewer rows use the row count instead.

        If lNumRows >= miListItems Then
            ' The header should not be calculated into the height when there is no header.
            If mcListBox.ColHeaderAppearance = ListBoxHeaderAppearance.lbHeaderNone Then
                ' One extra row height is added, two when a header shows: 8 rows of height 16 give
                ' 144 without a header and 160 with one, while 3 rows give 64.
                iHeight = CType((miListItems + 1) * mobjListBox.ItemHeight(0), Short)
            Else
                iHeight = CType((miListItems + 2) * mobjListBox.ItemHeight(0), Short)
            End If
        Else
            iHeight = CType((lNumRows + 1) * mobjListBox.ItemHeight(0), Short)
        End If
        ' A computed height of 0 is not applied.
        If iHeight > 0 Then
            mobjListBox.Height = iHeight
            mobjListBox.IntegralHeight(iHeight)
        End If

        ' Set new Top and True Width.
        iTop = CType(mctlTextBox.Top + miTextBoxTopOffset + mctlTextBox.Height, Short)
        If miSaveWidth <> 0 Then
            iWidth = miSaveWidth
        Else
            iWidth = CType(mobjListBox.Width, Short)
        End If

        ' Get a new optimized left
        If iWidth <= iRightSpace Then                         ' Does list box fit in space right.
            iLeft = CType(mctlTextBox.Left + miTextBoxLeftOffset, Short)
        ElseIf iWidth > iRightSpace And iWidth <= iLeft Then  ' Else there is space on the left.
            iLeft = CType(mctlTextBox.Left + mctlTextBox.Width - iWidth + miTextBoxLeftOffset, Short)
        Else                                                  ' Else Set Best Width.
            If iLeft > iRightSpace Then
                iWidth = iLeft
                iLeft = CType(mctlTextBox.Left + mctlTextBox.Width - iWidth + miTextBoxLeftOffset, Short)
            Else                                              ' Else List can not fit.
                iWidth = iRightSpace
                iLeft = CType(mctlTextBox.Left + miTextBoxLeftOffset, Short)
            End If
        End If


        If iTop <> mobjListBox.Top Then mobjListBox.Top = iTop
        If iLeft <> mobjListBox.Left Then mobjListBox.Left = iLeft
        ' The list is never narrower than the text box.
        If iWidth < mctlTextBox.Width Then
            If mobjListBox.Width <> mctlTextBox.Width Then
                mobjListBox.Width = mctlTextBox.Width
            End If
        Else
            If iWidth <> mobjListBox.Width Then
                mobjListBox.Width = iWidth
            End If
        End If
        Application.DoEvents()

    End Sub
    ' Form Resize
    Public Sub FormResize()
        ' Re-places the list after the form resizes, when both controls exist.
        If mctlTextBox IsNot Nothing And mobjListBox IsNot Nothing Then
            OptimizeSizeAndPosition(mcListBox.ListCount)
        End If
    End Sub

    ' Show List Box: Manually Open the List Control and Handle Focus
    Private Sub ShowListBox()
        ' Opening an already visible list does nothing.
        If (Me.ListBox.Visible = True) Then
            Exit Sub
        End If

        ' The list is moved onto the form itself, at the text box's position converted from its
        ' container into form coordinates and lowered by the text box height, so the list is no
        ' longer bounded by that container.
        If mobjListBox.ListCount > 0 Then
            Dim parent As Form = mobjListBox.ParentForm

            Dim pt As Point
            pt = parent.PointToClient(Me.mctlTextBox.Parent.PointToScreen(mctlTextBox.Location))
            pt.Y = pt.Y + Me.mctlTextBox.Height
            mobjListBox.Parent = parent


            mobjListBox.Location = pt
            mobjListBox.NoFocusSelect = False
            mobjListBox.NoFocusStyle = ListboxNoFocusStyle.lbNoHighlight

            Me.SizeListBox()

            ' A list past the form's right edge is right-aligned with the text box. Form 500 wide,
            ' text box at 350 and 100 wide, list 300: left becomes 150. If that goes below 0, the
            ' list is shrunk by the overrun and pinned at 0.
            If (mobjListBox.Right > parent.Width) Then
                mobjListBox.Left = pt.X + mctlTextBox.Width - mobjListBox.Width
                If mobjListBox.Left < 0 Then
                    mobjListBox.Width = mobjListBox.Width + mobjListBox.Left
                    mobjListBox.Left = 0
                End If
            End If

            mobjListBox.HotTracking = True
            mobjListBox.Visible = True
            mobjListBox.BringToFront()


            ' The flag makes ListBoxMouseMove skip the first mouse move after opening.
            mbMattHack = True

            ' Focus returns to the text box so typing continues.
            If mctlTextBox.Visible And mctlTextBox.Enabled Then mctlTextBox.Focus()

        ElseIf mbSelectFromList Then
            If Not mbSuppressNoMatchMsg Then
                mcMisc.ShowMessageBox("There are no matches to show.  Please enter search text.", MsgBoxStyle.Exclamation, "")
            End If
            If mctlTextBox.Visible And mctlTextBox.Enabled Then mctlTextBox.Focus()
        End If
    End Sub
    ' Close the List and look for Focus
    Private Sub CloseListBoxForm()
        ' Hides mfrm if set, then the list, and resets the visibility tracking; it can run on a
        ' list that is already closed.
        If Not mfrm Is Nothing Then
            mfrm.Visible = False
        End If

        mobjListBox.Visible = False

        mbGotVisible = False
        mfrm = Nothing
    End Sub
    Private Sub listbox_VisibleChanged(sender As System.Object, e As System.EventArgs)

        ' A shown list that is later hidden from outside is closed through CloseListBoxForm.
        If mobjListBox.Visible Then
            mbGotVisible = True
        Else
            If mbGotVisible Then
                CloseListBoxForm()
            End If
        End If

    End Sub
    ' Size And Position The Button
    Private Sub SizeAndPositionButton()

        ' Makes the button a square as tall as the text box, inside its right edge, inset by 1 on
        ' each side for the 3D border. Text box at (10, 20), 100 by 22: button 20 by 20 at (89,
        ' 21).
        If Not mctlButton Is Nothing Then

            mctlButton.IsComboButton = True

            If miBorder = mmBorder3D Then
                mctlButton.Top = mctlTextBox.Top + 1.0
                mctlButton.Height = mctlTextBox.Height - 2.0
                mctlButton.Width = mctlTextBox.Height - 2.0
                mctlButton.Left = mctlTextBox.Left + mctlTextBox.Width - mctlButton.Width - 1.0
            ElseIf miBorder = mmBorderNone Then
                mctlButton.Top = mctlTextBox.Top
                mctlButton.Height = mctlTextBox.Height
                mctlButton.Width = mctlTextBox.Height
                mctlButton.Left = mctlTextBox.Left + mctlTextBox.Width - mctlButton.Width
            End If
            mctlButton.BringToFront()

        End If
    End Sub
    ' Force Read when the list is empty
    Private Function ForceRead() As Boolean
        ' Search for all rows if both the search text and list are empty
        If mctlTextBox.Text = Nothing And Not mbLoadEntireList Then
            ' Both branches read with ReadAlways. True tells Enter and ButtonClick that the read
            ' used empty search text, so they leave showing the list to the read itself.
            msSearchText = Nothing
            SQL(mmSQLReadAlways)
            ForceRead = True
        Else
            SQL(mmSQLReadAlways)
            ForceRead = False
        End If
    End Function
    ' Form Query Unload

    Public Function FormQueryUnload() As Boolean
        ' Returns False, after putting focus back in the text box, when the cancel form's handle
        ' matches mlLastHwnd; otherwise True.
        Dim bCallForm As Boolean
        bCallForm = True
        If Not mctlFormCancel Is Nothing Then
            ' If the search object is on the active form then no callback is required
            If mlLastHwnd = mctlFormCancel.Handle() Then
                Application.DoEvents()
                If mctlTextBox.Visible Then
                    mctlTextBox.Focus()
                    Application.DoEvents()
                End If
                bCallForm = False
            End If
        End If
        FormQueryUnload = bCallForm
    End Function

    ' CallBack Handler
    Private Sub ProcessCallback()
        ' Late-bound call to SearchCallback on the Caller form, skipped when callbacks are off, no
        ' caller is set or the caller form is disposed. Caller must be a Form, or the CType
        ' throws.
        If mbSearchCallback Then
            If Not mfrmCaller Is Nothing Then
                If Not CType(mfrmCaller, Form).IsDisposed Then
                    mfrmCaller.SearchCallback()
                End If
            End If
        End If
    End Sub

    ' Add Item
    Public Sub AddItem(ByRef sItem As String)
        ' Adds through mcListBox, the caller's list once SetDefault has run.
        mcListBox.AddItem(sItem, -333)
    End Sub

    ' Remove Item
    Public Sub RemoveItem(ByRef lListIndex As Integer)
        mobjListBox.RemoveItem(lListIndex, Nothing, False)
    End Sub

    ' Sort Dependents
    Public Sub SortDependents(ByRef iSortType As Integer)
        ' Sorts on the search column with the given sort type; Clear passes 0.
        mobjListBox.SortDependents(-1, miSearchColumn, iSortType, False, "")
    End Sub

    ' Search List
    Public Function SearchList(ByRef lListIndex As Integer, ByRef iSearchColumn As Short, ByRef sSearchText As String) As Integer
        ' Searches the loaded list; with SearchListForceRead, a miss reads the database with this
        ' text and searches again.
        Dim lRow As Integer

        lRow = mcListBox.SearchList(lListIndex, iSearchColumn, sSearchText, Nothing)

        ' Failed Search, Force Read.  If we are open ended and the item does not exist in the list, force an assignment read
        ' from the database.
        If (lRow = -1) And (mbSearchListForceRead) Then
            msSearchText = sSearchText
            SQL(mmSQLReadAlways)
            lRow = mcListBox.SearchList(lListIndex, iSearchColumn, sSearchText, Nothing)
            If lRow >= 0 Then
                ' On a hit found through another column, msSearchText becomes that row's
                ' search-column text; a second miss clears it.
                If iSearchColumn <> miSearchColumn Then msSearchText = Me.TextMatrix(lRow, miSearchColumn)
            Else
                msSearchText = Nothing
            End If
        End If
        SearchList = lRow
    End Function

    ' Search List Multi
    Public Function SearchListMulti(ByRef lListIndex As Integer, ByRef iSearchColumnStart As Integer, ByRef iSearchColumnEnd As Integer, ByRef sSearchText As String) As Integer
        ' Scans rows from lListIndex for one whose StringParse text for tab-separated fields
        ' iSearchColumnStart+1 to iSearchColumnEnd+1 equals sSearchText exactly, case included.
        ' lListIndex is ByRef and advances, so the caller's variable ends at the hit or at
        ' ListCount.
        Dim lRow As Integer
        Dim sCompare As String

        lRow = -1

        While lListIndex <= mcListBox.ListCount - 1
            sCompare = mcMisc.StringParse(mcListBox.List(CType(lListIndex, Short)), vbTab, iSearchColumnStart + 1, iSearchColumnEnd + 1)
            If StrComp(sCompare, sSearchText, CompareMethod.Binary) = 0 Then
                lRow = lListIndex
                Exit While
            End If

            lListIndex = lListIndex + 1
        End While

        SearchListMulti = lRow

    End Function

    ' Refresh
    Public Sub Refresh()
        ' Re-reads with the whole text box text, by full load or ReadAlways, restores the saved
        ' row when it still exists, then re-sorts on the search column; On Error Resume Next
        ' covers the sort.
        Dim lSaveRow As Integer

        lSaveRow = mobjListBox.ListIndex

        msSearchText = mctlTextBox.Text
        If mbLoadEntireList Then
            SQL(mmSQLLoadEntireList)
        Else
            SQL(mmSQLReadAlways)
        End If
        If mobjListBox.ListCount - 1 >= lSaveRow And lSaveRow >= 0 Then
            mobjListBox.ListIndex = lSaveRow
            mobjListBox.Selected(lSaveRow) = True
        End If
        On Error Resume Next
        Me.ListBox.SortDependents(-1, miSearchColumn, ListBoxSort.lbSortText, False, "")
    End Sub

    ''' <summary>
    ''' For each delete-indicator column, Y cells get the hide picture and every text is blanked, so
    ''' only the picture remains.
    ''' </summary>
    Public Sub ApplyColumnDeleteInd()

        Dim iCount As Short
        Dim lNumRows As Integer
        Dim lRowCount As Integer

        lNumRows = mobjListBox.ListCount()

        With mobjListBox
            For iCount = 0 To Columns - 1
                If mabColumnDeleteInd(iCount) Then
                    For lRowCount = 0 To (lNumRows - 1)
                        If .List(lRowCount, iCount).Text = "Y" Then
                            .List(lRowCount, iCount).Text = Nothing
                            .CellPicture(lRowCount, iCount, Nothing) = pHide
                        Else
                            .List(lRowCount, iCount).Text = Nothing
                        End If
                    Next
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Y cells become a centred check picture; other cells lose both text and picture.
    ''' </summary>
    Public Sub ApplyColumnWithCheckInd()

        Dim iCount As Short
        Dim lNumRows As Integer
        Dim lRowCount As Integer

        lNumRows = mobjListBox.ListCount()

        With mobjListBox
            For iCount = 0 To Columns - 1
                If mabColumnWithCheckInd(iCount) Then
                    For lRowCount = 0 To (lNumRows - 1)
                        If .List(lRowCount, iCount).Text = "Y" Then
                            .List(lRowCount, iCount).Text = Nothing
                            .CellPictureAlign(lRowCount, iCount, Nothing) = PictureHAlignments.lbCenter
                            .CellPicture(lRowCount, iCount, Nothing) = pDefaultCheck
                        Else
                            .List(lRowCount, iCount).Text = Nothing
                            .CellPicture(lRowCount, iCount, Nothing) = Nothing
                        End If
                    Next
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Keeps the Y/N text and puts the check in the next column, iCount + 1, so an indicator column
    ''' must not be last. Any row without Y sets the indicator column's width to 0, and an empty
    ''' list hides column 3 and returns.
    ''' </summary>
    Public Sub ApplyColumnWithCheckIndKeepYNInd()

        Dim iCount As Short
        Dim lNumRows As Integer
        Dim lRowCount As Integer

        lNumRows = mobjListBox.ListCount()

        If lNumRows = 0 Then
            mobjListBox.ColumnWidth(3) = 0
            Exit Sub
        End If

        With mobjListBox
            For iCount = 0 To Columns - 1
                If mabColumnWithCheckInd(iCount) Then
                    For lRowCount = 0 To (lNumRows - 1)
                        If .List(lRowCount, iCount).Text = "Y" Then
                            .List(lRowCount, iCount + 1).Text = Nothing
                            .CellPictureAlign(lRowCount, iCount + 1, Nothing) = PictureHAlignments.lbCenter
                            .CellPicture(lRowCount, iCount + 1, Nothing) = pDefaultCheck
                        Else
                            .ColumnWidth(iCount) = 0
                        End If
                    Next
                End If
            Next
        End With

    End Sub
    'Function to determine if this search object has focus. 
    'This function purposely doesn't return an error if nothing has the focus but only checks specific values.
    'One could use the ActiveControl Property of the form but this way saves a few lines of code
    'and doesn't throw an error if focus is on the form.
    Public Function HasFocus() As Boolean

        Dim bHasFocus As Boolean = False

        On Error Resume Next
        If (Me.mobjListBox.Focused() Or (Not (mctlButton Is Nothing) AndAlso mctlButton.Focused()) Or Me.mctlTextBox.Focused()) Then
            bHasFocus = True
        End If
        On Error GoTo 0

        Return bHasFocus

    End Function
    ' pass risk diagnosis tag

    Public Sub ApplyColumnWithRiskDiagInd()

        ' Runs only after find reads with RiskDiagColumn set; Y becomes the cropped risk picture
        ' and every text in the column is blanked.
        Dim lNumRows As Integer
        Dim lRowCount As Integer

        lNumRows = mobjListBox.ListCount()

        With mobjListBox

            For lRowCount = 0 To (lNumRows - 1)
                If .List(lRowCount, miRiskDiagColumn).Text = "Y" Then
                    .List(lRowCount, miRiskDiagColumn).Text = Nothing
                    .CellPicture(lRowCount, miRiskDiagColumn, Nothing) = pRiskDiag
                Else
                    .List(lRowCount, miRiskDiagColumn).Text = Nothing
                    .CellPicture(lRowCount, miRiskDiagColumn, Nothing) = Nothing
                End If
            Next
        End With
    End Sub


    Private Sub tmrCheckLostFocus_Tick(sender As Object, e As EventArgs) Handles tmrCheckLostFocus.Tick

        ' One-shot: it stops itself before checking focus.
        tmrCheckLostFocus.Enabled = False
        If mobjListBox.Focused() OrElse Not (mctlButton Is Nothing) AndAlso mctlButton.Focused() OrElse mctlTextBox.Focused() Then
        Else
            'If no component has focus, then close the list
            DoLostFocus()
        End If
    End Sub

    ''' <summary>
    ''' Public Function used with COM objects to refresh the list when tab is pressed twice 
    ''' within the Control Array.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub KeyPress()
        ' Re-reads with the current msSearchText, even when it is empty.
        SQL(mmSQLReadAlways)
    End Sub

End Class
