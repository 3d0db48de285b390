' Option Strict Off permits the late-bound property assignments on the Object parameters below.
' Three shared routines dress a control according to a keyword: toolbar items get an icon, SS
' command buttons get a picture and drop out of the tab order, and standard buttons get either a
' caption or an icon. A keyword that matches no case leaves the control unchanged.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class MITAREXImages

  ''' <summary>
  ''' Only the Image property is assigned. The control's type is never checked, so it must expose a
  ''' writable Image at run time.
  ''' </summary>
  Private Shared Sub SetupToolStrip(ByRef cCtrl As Object, ByRef sType As String)

    Select Case sType
      Case "REFRESH" : cCtrl.Image = LoadImageIcon(IconType.BtnRefresh)
      Case "ZOOMIN" : cCtrl.Image = LoadImageIcon(IconType.BtnZoomIn)
      Case "ZOOMOUT" : cCtrl.Image = LoadImageIcon(IconType.BtnZoomOut)
      Case "SAVE" : cCtrl.Image = LoadImageIcon(IconType.BtnSave)
      Case "DELETE" : cCtrl.Image = LoadImageIcon(IconType.BtnDelete)
      Case "CLOSE" : cCtrl.Image = LoadImageIcon(IconType.BtnClose)
      Case "PRINT" : cCtrl.Image = LoadImageIcon(IconType.BtnPrint)
      Case "FILTERS" : cCtrl.Image = LoadImageIcon(IconType.BtnFilters)
      ' PREFERENCES is the one key shown here that maps to a color-wheel list icon rather than a
      ' button icon.
      Case "PREFERENCES" : cCtrl.Image = LoadImageIcon(IconType.LstColorWheel)
      Case "HELP" : cCtrl.Image = LoadImageIcon(IconType.ImgHelp)
      Case "CHARTS" : cCtrl.Image = LoadImageIcon(IconType.BtnCharts)
      Case "DASHBOARDEXPORT" : cCtrl.Image = LoadImageIcon(IconType.DashboardExport)
    End Select

  End Sub

  ''' <summary>
  ''' These buttons take their icon through Picture rather than Image, and every matched key also
  ''' clears TabStop so that keyboard focus skips them.
  ''' </summary>
  Private Shared Sub SetupSSCommandButton(ByRef cCtrl As Object, ByRef sType As String)

    Select Case sType
      Case "DATE"
        cCtrl.Picture = LoadImageIcon(IconType.BTNDate)
        cCtrl.TabStop = False

      Case "MENU"
        cCtrl.Picture = LoadImageIcon(IconType.BTNMenu)
        cCtrl.TabStop = False

      Case "DRILL"
        cCtrl.Picture = LoadImageIcon(IconType.BTNDrill)
        cCtrl.TabStop = False

      Case "WHOWHEN"
        cCtrl.Picture = LoadImageIcon(IconType.WhoWhen)
        cCtrl.TabStop = False

      Case "QUESTION"
        cCtrl.Picture = LoadImageIcon(IconType.BTNQuestion)
        cCtrl.TabStop = False

      ' BLUEBUTTON sets separate enabled and disabled bitmaps, so its look follows its enabled
      ' state.
      Case "BLUEBUTTON"
        cCtrl.Picture = LoadImageBitmap(BitmapType.BlueSquareButtonOn)
        cCtrl.PictureDisabled = LoadImageBitmap(BitmapType.BlueSquareButtonOff)
        cCtrl.TabStop = False
    End Select


  End Sub

  ''' <summary>
  ''' In each caption, the ampersand marks the next letter as the access key: "C&amp;lear"
  ''' underlines l and answers Alt+L. FEETICKET has no access key, and each SMALL key reuses its
  ''' full-size caption.
  ''' </summary>
  Private Shared Sub SetupVBCommandButton(ByRef cCtrl As Object, ByRef sType As String)

    Select Case sType
      Case "OK" : cCtrl.Text = "&OK"
      Case "SELECT" : cCtrl.Text = "&Select"
      Case "ENTER" : cCtrl.Text = "&Enter"
      Case "CANCEL" : cCtrl.Text = "&Cancel"
      Case "PRINT" : cCtrl.Text = "&Print"
      Case "FEETICKET" : cCtrl.Text = "Fee Ticket"
      Case "PREVIEW" : cCtrl.Text = "Pre&view"
      Case "ADD" : cCtrl.Text = "&Add"
      Case "NEW" : cCtrl.Text = "&New"
      Case "NEXT" : cCtrl.Text = "&Next"
      Case "IGNORE" : cCtrl.Text = "&Ignore"
      Case "CLEAR" : cCtrl.Text = "C&lear"
      Case "FILTER" : cCtrl.Text = "&Filter"
      Case "FIND" : cCtrl.Text = "&Find"
      Case "CLOSE" : cCtrl.Text = "&Close"
      Case "DELETE" : cCtrl.Text = "&Delete"
      Case "OKSMALL" : cCtrl.Text = "&OK"
      Case "DELETESMALL" : cCtrl.Text = "&Delete"
      Case "CANCELSMALL" : cCtrl.Text = "&Cancel"
      Case "PRINTSMALL" : cCtrl.Text = "&Print"
      Case "CLOSESMALL" : cCtrl.Text = "&Close"
      ' DROPDOWN and ZOOM are icon-only buttons, with no caption and no tab stop.
      Case "DROPDOWN"
        cCtrl.Image = LoadImageIcon(IconType.DropDown)
        cCtrl.TabStop = False
        cCtrl.Text = String.Empty ' Must set text here because setting it earlier throws an error
        Application.DoEvents()      ' Must excute a DoEvents here so visual style is loaded before this image
      Case "ZOOM"
        cCtrl.Image = LoadImageIcon(IconType.Zoom)
        cCtrl.TabStop = False
        cCtrl.Text = String.Empty ' Must set text here because setting it earlier throws an error
        Application.DoEvents()      ' Must excute a DoEvents here so visual style is loaded before this image
    End Select

  End Sub

End Class
