Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class MITAREXListBox

	Partial Private Class Single_Column_Header_At_Top_Creation_Filter

		''' <summary>
		''' A band's header band gets one header element per visible column (none while headers are
		''' hidden); the filter the grid had before this one still sees every element.
		''' </summary>
		Public Sub AfterCreateChildElements(ByVal parent As UIElement) Implements IUIElementCreationFilter.AfterCreateChildElements
			If mbProcessing Then
				Exit Sub
			End If
			mbProcessing = True
			Try
				If TypeOf parent Is BandHeadersUIElement Then
					parent.ChildElements.Clear()
					AddBandHeaders(CType(parent, BandHeadersUIElement))
				End If
				If Not moPrevCreationFilter Is Nothing Then moPrevCreationFilter.AfterCreateChildElements(parent)
			Finally
				mbProcessing = False
			End Try
		End Sub

	End Class

End Class
