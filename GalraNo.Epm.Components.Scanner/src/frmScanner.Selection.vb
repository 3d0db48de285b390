' Written from its callers: the end of a selection drag on the two page views and the painter that shows the
' selection, which frmScanner's constructor (igScan1_MouseUp) and its MouseDown (DrawSelector) name and which
' the part's files do not hold. MouseDown starts the selection at mSelectPoints(0) and MouseMove follows it
' with mSelectPoints(1); on release the black-out mark is burned in, the patient picture's selected segment is
' shown in the second view, and in crop mode the view's page is cropped to the selection.
Imports ImageGear.Core
Imports ImageGear.Display
Imports ImageGear.ART.Forms
Imports ImageGear.Processing
Imports ImageGear.Windows.Forms
Partial Friend Class frmScanner

    ''' <summary>
    ''' Draws the selection as one rectangle over the view after it paints, while a drag is in progress.
    ''' </summary>
    Private Sub DrawSelector(ByVal gr As Graphics)
        If Not mbSelectPaint Then Exit Sub
        gr.DrawRectangle(Pens.Red, SelectionRectangle())
    End Sub

    Private Function SelectionRectangle() As Rectangle
        Return Rectangle.FromLTRB(Math.Min(mSelectPoints(0).X, mSelectPoints(1).X), Math.Min(mSelectPoints(0).Y, mSelectPoints(1).Y),
                                  Math.Max(mSelectPoints(0).X, mSelectPoints(1).X), Math.Max(mSelectPoints(0).Y, mSelectPoints(1).Y))
    End Function

    Private Sub igScan1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim oView As ImGearPageView = CType(sender, ImGearPageView)

        ' Black Out: the mark drawn on the view's ART layer is burned into the page.
        If mbBlackOut Then
            Dim oArt As ImGearARTForms = IIf(oView Is igScan2, artGUI2, artGUI1)
            oArt.MouseUp(sender, e)
            If oView.Page IsNot Nothing AndAlso oArt.Page IsNot Nothing AndAlso oArt.Page.MarkCount > 0 Then
                BurnReducAnnotation(oView, oArt)
            End If
        End If

        If Not mbSelectPaint Or e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        mbSelectPaint = False
        mSelectPoints(1).X = e.X
        mSelectPoints(1).Y = e.Y
        oView.RegisterAfterDraw(Nothing)

        Dim rSelect As Rectangle = SelectionRectangle()
        If oView.Page Is Nothing Or rSelect.Width < 1 Or rSelect.Height < 1 Or Not (Me.Mode = ScanningModes.ngModePatientPicture Or mbCrop) Then
            oView.Refresh()
            Exit Sub
        End If

        ' The view's points are turned into image points where the view has a display.
        Dim aPoints() As ImGearPoint = {New ImGearPoint(rSelect.Left, rSelect.Top), New ImGearPoint(rSelect.Right, rSelect.Bottom)}
        If oView.Display IsNot Nothing Then
            oView.Display.ConvertCoordinates(oView, ImGearCoordConvModes.DEVICE_TO_IMAGE, aPoints)
        End If

        If Me.Mode = ScanningModes.ngModePatientPicture And miPageView = 0 Then
            ' The selected segment of the picture goes to the second view.
            Dim oSegment As ImGearPage = oView.Page.Clone()
            ImGearProcessing.Crop(oSegment, aPoints(0).X, aPoints(0).Y, aPoints(1).X - aPoints(0).X, aPoints(1).Y - aPoints(0).Y)
            igScan2.Page = oSegment
            igScan2.Refresh()
        Else
            ImGearProcessing.Crop(oView.Page, aPoints(0).X, aPoints(0).Y, aPoints(1).X - aPoints(0).X, aPoints(1).Y - aPoints(0).Y)
        End If
        mbDirty = True
        oView.Refresh()
    End Sub
End Class
