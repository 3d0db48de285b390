' Collects alert entries and shows them in a modal frmAlert dialog. Callers create entries with
' Add, optionally under a key, and set their properties. They then call Go, which builds the
' form's caption label, writes one or two list rows per entry, sizes the form and centres it on
' the primary screen. A hidden third column on each row stores a numeric code matching the
' AlertType order. The misc and ODBC objects given to the constructor are only passed on to the
' form.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Collections
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXAlerts

    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc

    Private mcODBC As NGEPMCDB

    ''' <summary>
    ''' The values 0 to 3 match the codes Go writes into hidden column 2: 0 for a title with detail,
    ''' 1 for a title alone, 2 for a detail row, 3 for a header.
    ''' </summary>
    Public Enum AlertType

        mmTitleAlertWDetail
        mmTitleAlertWNoDetail
        mmDetailAlert
        mmHeaderAlert

    End Enum

    Private msCaption As String
    Private msGradCaption As String
    Private moGradCapFont As Font
    Private mlGradCapForeColor As Color
    Private mbColHeader As Boolean
    Private mbBulletShow As Boolean
    ''' <summary>
    ''' This is only stored and returned; nothing in this class reads it.
    ''' </summary>
    Private miIndex As Short

    Private Const mmDefCaption As String = "GalraNo EPM Alerts"
    Private Const mmDefGradCaption As String = ""
    Private Const mmDefGradCapFontName As String = "Times New Roman"
    Private Const mmDefGradCapFontBold As Boolean = True
    Private Const mmDefGradCapFontSize As Short = 11
    Private Const mmDefGradCapFontItalic As Boolean = False
    Private Const mmDefGradCapFontStrikeThrough As Boolean = False
    Private Const mmDefGradCapFontUnderline As Boolean = False
    Private Const mmDefGradCapFontCharset As Integer = 0
    ''' <summary>
    ''' ForeColor of the caption label when GradientCaptionForeColor was never set.
    ''' </summary>
    Private mmDefGradCapForeColor As Color = Color.Black
    Private Const mmDefColHeader As Boolean = True
    Private Const mmDefBulletShow As Boolean = True
    Private Const mmDefBulletImageName As String = "Check"
    ''' <summary>
    ''' Upper limit for the bullet column when bullets are shown. The title column gets the rest of
    ''' the 572-pixel total below.
    ''' </summary>
    Private mmDefBulletColWidth As Integer = 50
    Private mmDefAlertsTreeWidth As Integer = 572

    Private fntTemp As Font = CType(Control.DefaultFont.Clone, Font)

    ''' <summary>
    ''' Go walks this collection with For Each, so its enumeration order is the row order in the
    ''' list.
    ''' </summary>
    Private mcolAlerts As ValueKeyCollection = New ValueKeyCollection

    ''' <summary>
    ''' A blank bitmap the size of the most recent image bullet. Detail rows show it in column 1 so
    ''' their text lines up under the title text. It stays 1x1 until an image bullet is loaded.
    ''' </summary>
    Private mimgBulletImagePlaceHolder As Image = New Bitmap(1, 1)

    Public Sub New(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc, ByVal oODBC As NGEPMCDB)
        mcMisc = oMisc
        mcODBC = oODBC
        ' Bullets are shown by default. The BulletShow property can turn them off before calling
        ' Go.
        mbBulletShow = True
    End Sub

    ''' <summary>
    ''' Fills and shows the dialog. iCurItem must track the index of the last row added, because
    ''' every Cell* call addresses rows by that index. It advances once for a detail row and once at
    ''' the end of each alert.
    ''' </summary>
    Public Sub Go()
        Dim oNewAlert As MITAREXAlert
        Dim iCurItem As Integer
        Dim iNumItems As Integer
        ' One image object is reused, and SetupImage loads a new picture into it for each
        ' image-bullet alert.
        Dim mimgBulletImage As Image = New Bitmap(1, 1)

        iCurItem = 0
        iNumItems = 1


        Using frm As New frmAlert(mcMisc, mcODBC)


            ' The caption label is set up before the list so the header text is ready when the
            ' dialog opens.
            BuildGradientHeader(frm)

            ' An empty or Nothing Caption falls back to the default caption constant.
            frm.Text = Convert.ToString((IIf(Not String.IsNullOrEmpty(msCaption), msCaption, mmDefCaption)))
            mbColHeader = False
            ' The two layouts trade list top for height. The header variant starts at 960 twips
            ' and is 3975 tall; the other starts at 720 and is 4485 tall. At 15 twips per pixel
            ' those are 64/265 and 48/299 pixels.
            If mbColHeader Then
                frm.lstAlertsTree.Top = Convert.ToInt32(VB6.TwipsToPixelsY(960))
                frm.lstAlertsTree.Height = Convert.ToInt32(VB6.TwipsToPixelsY(3975))
            Else
                frm.lstAlertsTree.Top = Convert.ToInt32(VB6.TwipsToPixelsY(720))
                frm.lstAlertsTree.Height = Convert.ToInt32(VB6.TwipsToPixelsY(4485))
            End If

            With frm.lstAlertsTree
                ' BulkUpdate stays on while rows are added and is turned off after sizing.
                .BulkUpdate = True
                .Columns = 3
                .ItemLines = 10
                .ItemStyle = 1
                .ColumnStyle(0) = &H510
                .ColumnStyle(1) = &H914
                For Each oNewAlert In mcolAlerts
                    .AddItem(" ", -333)
                    ' A TextHeader entry is drawn even when bullets are hidden, since its text
                    ' lives in the bullet branch.
                    If mbBulletShow OrElse oNewAlert.BulletType = BulletTypeEnum.TextHeader Then
                        Select Case oNewAlert.BulletType
                            Case BulletTypeEnum.ImageBullet
                                If (String.IsNullOrEmpty(oNewAlert.BulletImageName)) Then
                                    GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(mimgBulletImage, mmDefBulletImageName)
                                Else
                                    GalraNo.Epm.Components.Images.MITAREXImages.SetupImage(mimgBulletImage, oNewAlert.BulletImageName)
                                End If
                                ' This resizes the placeholder to match the image just loaded.
                                ' Later detail rows then indent by the same amount.
                                mimgBulletImagePlaceHolder = New Bitmap(mimgBulletImage.Width, mimgBulletImage.Height)
                                ' Image bullets collapse column 0 and put the picture in column 1
                                ' beside the title text.
                                .ColumnWidth(0) = 0
                                .CellPicture(iCurItem, 1) = mimgBulletImage
                                .CellText(iCurItem, 1) = String.Empty
                                .CellText(iCurItem, 2) = 0

                            Case BulletTypeEnum.TextBullet
                                .ColumnWidth(0) = mmDefBulletColWidth
                                .CellText(iCurItem, 0) = oNewAlert.BulletText
                                .CellText(iCurItem, 2) = 0

                            ' Header rows get code 3. The two later blocks skip TextHeader
                            ' entries, so a header always takes exactly one row.
                            Case BulletTypeEnum.TextHeader
                                .CellFont(iCurItem, 1) = oNewAlert.HeaderFont
                                .CellForeColor(iCurItem, 1) = oNewAlert.HeaderForeColor
                                .CellText(iCurItem, 1) = oNewAlert.BulletText
                                .CellText(iCurItem, 2) = 3

                        End Select
                    End If
                    If oNewAlert.BulletType <> BulletTypeEnum.TextHeader Then
                        .CellFont(iCurItem, 1) = oNewAlert.TitleFont
                        .CellForeColor(iCurItem, 1) = oNewAlert.TitleForeColor
                        .CellText(iCurItem, 1) = oNewAlert.TitleText
                    End If
                    If oNewAlert.BulletType <> BulletTypeEnum.TextHeader Then
                        ' An alert with detail text gets a second row with code 2. The title row
                        ' keeps the 0 written by the bullet branch, which is written only when
                        ' bullets are shown. An alert without detail has code 1 written on its
                        ' title row.
                        If Not String.IsNullOrEmpty(oNewAlert.DetailText) Then
                            iCurItem = iCurItem + 1
                            .AddItem(" ", -333)
                            If mbBulletShow Then
                                .CellPicture(iCurItem, 1) = mimgBulletImagePlaceHolder
                            End If
                            .CellFont(iCurItem, 1) = oNewAlert.DetailFont
                            .CellForeColor(iCurItem, 1) = oNewAlert.DetailForeColor
                            .CellText(iCurItem, 1) = oNewAlert.DetailText
                            .CellText(iCurItem, 2) = 2
                        Else
                            .CellText(iCurItem, 2) = 1
                        End If
                    End If
                    ' Column widths are set for the whole list on every pass, so the last alert
                    ' decides them. If the last alert is a text bullet, column 0 is 50 and column
                    ' 1 is 522. If it is an image bullet, column 0 is 0 and column 1 is 572.
                    If mbBulletShow Then
                        If .ColumnWidth(0) > mmDefBulletColWidth Then
                            .ColumnWidth(0) = mmDefBulletColWidth
                        End If
                        .ColumnWidth(1) = mmDefAlertsTreeWidth - .ColumnWidth(0)
                    Else
                        .ColumnWidth(0) = 0
                        .ColumnWidth(1) = mmDefAlertsTreeWidth
                    End If
                    ' Column 2 holds only the AlertType codes and is always given zero width.
                    .ColumnWidth(2) = 0
                    iCurItem = iCurItem + 1
                    iNumItems = iNumItems + 1
                Next
                oNewAlert = Nothing
                .Height = Convert.ToInt32(VB6.TwipsToPixelsY(2100))
                Dim lMaxHeight As Integer
                lMaxHeight = 60
                ' The list height is summed from each row's item height, starting from a 60-pixel
                ' allowance.
                For iCounter As Integer = 0 To (.ListCount - 1)
                    lMaxHeight = lMaxHeight + .ItemHeight(iCounter)
                Next
                frm.Height = .Top + lMaxHeight
                .BulkUpdate = False
                .ColHeaderAppearance = 0
            End With

            ' The final form height is the list height, set to 2100 twips above, plus 1085 twips.
            ' At 15 twips per pixel that is 140 + about 72 pixels.
            frm.Height = Convert.ToInt32(VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(frm.lstAlertsTree.Height) + 1085))
            ' This centres the form horizontally. For a 1920-pixel screen and a 600-pixel form,
            ' (28800 − 9000) / 2 = 9900 twips, which gives a Left of 660 pixels.
            frm.Left = Convert.ToInt32(VB6.TwipsToPixelsX(((VB6.PixelsToTwipsX(Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(frm.Width)) / 2)))
            frm.Top = Convert.ToInt32(VB6.TwipsToPixelsY(((VB6.PixelsToTwipsY(Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(frm.Height)) / 2)))
            frm.BringToFront()
            ' ShowDialog blocks until the user closes the form, and the Using block then disposes
            ' it.
            frm.ShowDialog()
        End Using


    End Sub

    ''' <summary>
    ''' With an empty key the new alert is added without a key. If the key is already present, the
    ''' alert stored under it is returned and the freshly created one is discarded. Calling Add
    ''' twice with the same key therefore gives back the same object.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXAlert
        Dim oNewAlert As MITAREXAlert
        oNewAlert = New MITAREXAlert
        Try
            If String.IsNullOrEmpty(sKey) Then
                mcolAlerts.Add(oNewAlert, Nothing)
            Else
                If Not mcolAlerts.ContainsKey(sKey) Then
                    mcolAlerts.Add(oNewAlert, sKey)
                Else
                    oNewAlert = CType(mcolAlerts(sKey), MITAREXAlert)
                End If
            End If
            Add = oNewAlert
        Finally
            ' This clears only the local variable; the function result was already assigned in
            ' Add.
            oNewAlert = Nothing
        End Try
    End Function

    Public Property BulletShow() As Boolean
        Get
            Return mbBulletShow
        End Get
        Set(ByVal sNewValue As Boolean)
            mbBulletShow = sNewValue
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return msCaption
        End Get
        Set(ByVal sNewValue As String)
            msCaption = sNewValue
        End Set
    End Property

    Public Property GradientCaption() As String
        Get
            Return msGradCaption
        End Get
        Set(ByVal sNewValue As String)
            msGradCaption = sNewValue
        End Set
    End Property

    Public Property GradientCaptionFont() As Font
        Get
            If (moGradCapFont Is Nothing) Then
                moGradCapFont = CType(Control.DefaultFont.Clone, Font)
                With moGradCapFont
                    moGradCapFont = VB6.FontChangeBold(moGradCapFont, mmDefGradCapFontBold)
                    moGradCapFont = VB6.FontChangeGdiCharSet(moGradCapFont, mmDefGradCapFontCharset)
                    moGradCapFont = VB6.FontChangeItalic(moGradCapFont, mmDefGradCapFontItalic)
                    moGradCapFont = VB6.FontChangeName(moGradCapFont, mmDefGradCapFontName)
                    moGradCapFont = VB6.FontChangeSize(moGradCapFont, mmDefGradCapFontSize)
                    moGradCapFont = VB6.FontChangeStrikeout(moGradCapFont, mmDefGradCapFontStrikeThrough)
                    moGradCapFont = VB6.FontChangeUnderline(moGradCapFont, mmDefGradCapFontUnderline)
                End With
            End If
            Return moGradCapFont
        End Get
        Set(ByVal oNewValue As Font)
            moGradCapFont = oNewValue
        End Set
    End Property

    Public Property GradientCaptionForeColor() As Color
        Get
            Return mlGradCapForeColor
        End Get
        Set(ByVal iNewValue As Color)
            mlGradCapForeColor = iNewValue
        End Set
    End Property

    Public Property ColHeader() As Boolean
        Get
            Return mbColHeader
        End Get
        Set(ByVal sNewValue As Boolean)
            mbColHeader = sNewValue
        End Set
    End Property

    Public ReadOnly Property Count() As Short
        Get
            ' If the collection is Nothing, Count keeps its default of 0.
            If mcolAlerts IsNot Nothing Then
                Count = mcolAlerts.Count
            End If
        End Get
    End Property

    Public Property Index() As Short
        Get
            Return miIndex
        End Get
        Set(ByVal iNewValue As Short)
            miIndex = iNewValue
        End Set
    End Property

    Public Function Item(ByVal vIndex As Integer) As MITAREXAlert
        Return CType(mcolAlerts(vIndex), MITAREXAlert)
    End Function

    Public Function Item(ByVal sKey As String) As MITAREXAlert
        Return CType(mcolAlerts(sKey), MITAREXAlert)
    End Function

    Public Sub Remove(ByVal vIndex As Integer)
        mcolAlerts.Remove(vIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolAlerts.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Prepares the form's caption label from GradientCaption and GradientCaptionForeColor.
    ''' </summary>
    Private Sub BuildGradientHeader(ByVal alertForm As frmAlert)
        With alertForm.lblCaption
            .AutoSize = False
            .Text = String.Empty
            .BackColor = Color.Transparent
            .TextAlign = ContentAlignment.TopCenter
            ' Color.Empty means no colour was assigned, so black from the default is used.
            .ForeColor = CType(IIf(mlGradCapForeColor = Color.Empty, mmDefGradCapForeColor, mlGradCapForeColor), Drawing.Color)
            ' Ampersands are doubled so the label shows them literally rather than as a mnemonic
            ' marker. For example, "R&D" becomes "R&&D" and displays as "R&D".
            .Text = Replace(CType(IIf((Not String.IsNullOrEmpty(msGradCaption)), msGradCaption, ""), String), "&", "&&")
            .Refresh()
        End With
    End Sub

End Class
