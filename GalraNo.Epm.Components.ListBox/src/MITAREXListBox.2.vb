' Builds a list box on top of an Infragistics UltraWinGrid. The constructor turns off grid events,
' installs draw and creation filters, and binds a DataSet holding one DataTable. It then sets the
' layout and appearance and calls the events timer's tick handler directly. InitData has to run
' before anything reads m_dsData or the relation hashtable. List flattens one grid row into
' tab-separated text, and UseManualScrolls swaps the grid's own scrollbars for a docked
' VScrollBar.
#Region "Imports"

Imports System.Collections.Generic
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports GalraNo.Epm.Components.UI
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

#End Region ' Imports

Partial Public Class MITAREXListBox
    Inherits UI.MITAREXReleaserControl
    Implements ISupportInitialize, UI.IListBoxEvents

#Region "Events"


#End Region ' Events

#Region "Declarations"

    ''' <summary>
    ''' InitData adds this table to m_dsData, so it becomes Tables(0), the table IsLedgerLook
    ''' inspects and the one stored at key 0 of the relation hashtable.
    ''' </summary>
    Private WithEvents m_dtData As New DataTable
    Private WithEvents mtmrCaretChange As New Timer
    Private WithEvents mvScroll As New VScrollBar
    Private WithEvents mtmrItemClick As New Timer


#End Region ' Declarations

#Region "Core Methods"

    Public Sub New()

        ' this call is required by the Windows Form Designer.
        InitializeComponentNew()

        'hold off updates to populate list for now
        grd.EventManager.AllEventsEnabled = False

        AsGrid.DrawFilter = New MainDrawFilter(Me)

        ' InitData creates m_dsData, so it must come before the EnforceConstraints line at the end
        ' of this constructor, which would otherwise act on an unset dataset.
        InitData()

        'Remeber the border style for inclusion on run-time control.
        Me.BorderStyle = BorderStyle.Fixed3D
        AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic
        AsGrid.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        AsGrid.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti

        grd.DisplayLayout.Override.CellAppearance.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        grd.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Free
        grd.DisplayLayout.Override.MinRowHeight = 1


        'Always set this to false.
        KeepSelected(False)

        'format column headers
        AsGrid.DisplayLayout.Override.HeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        AsGrid.DisplayLayout.Appearance.ImageVAlign = Infragistics.Win.VAlign.Top
        AsGrid.DisplayLayout.Appearance.TextVAlign = Infragistics.Win.VAlign.Middle

        Me.mMainCreationFilter = New MainCreationFilter(grd, Me)


        grd.CreationFilter = mMainCreationFilter
        grd.ResumeLayout()
        ' Calling the tick handler directly with no event args runs its work now rather than
        ' waiting for the timer to fire.
        tmrEnableEvents_Tick(Me, Nothing)
        AsGrid.UseAppStyling = True

        ' Turns off constraint checking for every table in the dataset.
        m_dsData.EnforceConstraints = False

    End Sub


    Private Sub InitData()
        m_dsData = New DataSet
        m_htRelationTables = New Hashtable

        'init data table
        m_dsData.Tables.Add(m_dtData)

        'init dataset
        AsGrid.DataSource = m_dsData

        ' Key 0 holds the root table, which is the only entry InitData creates.
        m_htRelationTables(0) = m_dtData
    End Sub
    Public Property UseManualScrolls() As Boolean
        Get
            Return mbUseManualScrolls
        End Get
        Set(ByVal Value As Boolean)

            mbUseManualScrolls = Value

            If Value Then

                mvScroll.Width = 15
                mvScroll.Dock = System.Windows.Forms.DockStyle.Right
                mvScroll.Visible = False
                ' LargeChange is the number of rows that fit below the header, with 2 pixels added
                ' to each row's height; for example, Height 200, HeaderHeight 20 and miRowHeight
                ' 16 give 180 / 18 = 10. It is worked out only when the property is set, so a
                ' later resize does not change it from here.
                mvScroll.LargeChange = CInt(CDbl(Me.Height - HeaderHeight) / CDbl(miRowHeight + 2))

                Me.Controls.Add(mvScroll)

                AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.None

            Else

                AsGrid.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic

                ' The Contains check lets the property be turned off even when the scrollbar was
                ' never added.
                If Me.Controls.Contains(mvScroll) Then
                    Me.Controls.Remove(mvScroll)
                End If
            End If

        End Set
    End Property

#Region "IgnoreEvent"
    Private mbIgnoreEvent As Boolean = False

    Public Property IgnoreEvent() As Boolean
        Get
            Return mbIgnoreEvent
        End Get
        Set(ByVal Value As Boolean)
            mbIgnoreEvent = Value
        End Set
    End Property
#End Region
#End Region ' Core Methods

#Region "Properties"

#Region "Protected"

#Region "Property: Misc"

    ''' <summary>
    ''' True when the first table has a column whose name equals LEDGER_ASC_COL.
    ''' </summary>
    Private ReadOnly Property IsLedgerLook() As Boolean
        Get
            Return m_dsData.Tables(0).Columns.Contains(LEDGER_ASC_COL)
        End Get
    End Property

    Public Property MMMisc() As Misc.MITAREXMisc
        Get
            Return mcMisc
        End Get
        Set(ByVal value As Misc.MITAREXMisc)
            mcMisc = value
        End Set
    End Property

    Public Property MMODBC() As Odbc.NGEPMCDB
        Get
            Return mcODBC
        End Get
        Set(ByVal value As Odbc.NGEPMCDB)
            mcODBC = value
        End Set
    End Property

#End Region

#End Region   ' protected

#End Region ' Properties

#Region "Methods"

    Public Sub Init(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB)

        msMessageBoxTitle = "GalraNo"

        mcMisc = oMisc

        mcODBC = oODBC
    End Sub
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit

    End Sub
    Public Property CellEditLimit() As Integer
        Get
            Return miCellEditLimit
        End Get
        Set(ByVal Value As Integer)

            miCellEditLimit = Value

            ' A zero or negative value is stored but leaves each column's MaxLength unchanged. The
            ' loop runs for the count given by Columns and reads band 0 by index.
            If Value > 0 Then

                Dim i As Integer
                For i = 0 To Columns - 1

                    AsGrid.DisplayLayout.Bands(0).Columns(i).MaxLength = Value

                Next i

            End If

        End Set
    End Property

    Public Sub EndInit() Implements ISupportInitialize.EndInit

    End Sub

    ''' <summary>
    ''' Finds the row whose key is iRow as a string and returns an empty string when there is none.
    ''' With MultiBand, the last two columns of the band are left out; for example, five columns
    ''' give cells 0 to 2. Each cell's text is followed by a tab, and Substring then removes the
    ''' final tab.
    ''' </summary>
    Public ReadOnly Property List(ByVal iRow As Integer) As String
        Get
            '   If MultiBand, we need to exclude the additional real columns,
            '   so that the GetString result matches with the column count
            '   from the client code by property Columns.
            Dim grdRow As UltraGridRow = Me.GetRowByKey(iRow.ToString)
            Dim nColumnCount As Integer = 0
            If MultiBand Then nColumnCount = 2



            If grdRow Is Nothing Then
                Return String.Empty
            Else
                With AsGrid
                    Dim sls As String = Nothing
                    For i As Integer = 0 To grdRow.Band.Columns.Count - 1 - nColumnCount
                        sls = sls & grdRow.Cells(i).Text & vbTab
                    Next
                    Return sls.Substring(0, sls.Length - 1)
                End With

            End If

        End Get
    End Property

    ''' <summary>
    ''' The empty override means Refresh on this control does nothing and does not call the base
    ''' implementation.
    ''' </summary>
    Public Overrides Sub Refresh()

    End Sub


#End Region    ' Methods

#Region "Fields"

    ''' <summary>
    ''' Maps integer keys to grid rows.
    ''' </summary>
    Private mhtRowsInGrid As New Dictionary(Of Integer, UltraGridRow)

#End Region

End Class
