/*
 * Shows one page of a document at a time in the viewer `dv` and handles the toolbar buttons for
 * navigation, zoom, printing, page setup, signing and closing. Each navigation handler changes
 * `_document.CurrentPage`, updates the page label and assigns `_document.ActiveXpsDocument` back
 * through the `ActiveXpsDocument` setter, which is what re-renders the viewer. It then refreshes
 * the navigation icons. The control is hosted by `PrintPreviewContainer`, which it calls back to
 * close the window or to reload after signing.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Printing;
using System.Printing;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media.Imaging;
using ESignatureInterface = GalraNo.Epm.Shared.ElectronicSignature.IElectronicSignatureBase;
using MessageBox = System.Windows.MessageBox;

namespace GalraNo.Epm.Components.PrintDocuments

{
  // Interaction logic for PrintPreview.xaml
  public partial class PrintPreview : UserControl
  {

    #region Private members

    /// <summary>
    /// The zoom percentage added or removed per click. With the checks in the zoom handlers,
    /// zooming in from 100 goes 110, 120 … 200, 210 and then stops, and zooming out stops at 30.
    /// </summary>
    private const double zoomStepFactor = 10;

    private readonly Documents.DocumentBase _document;
    private readonly PrintPreviewContainer _parent;
    /// <summary>
    /// The order of these keys is significant: indices 0–3 are the enabled and 4–7 the disabled
    /// first/previous/next/last images, looked up by position in `SetPageNavigationButtonImages`.
    /// </summary>
    private readonly string[] navigationButtonKeys = "FIRSTENABLED,PREVENABLED,NEXTENABLED,LASTENABLED,FIRSTDISABLED,PREVDISABLED,NEXTDISABLED,LASTDISABLED".Split(',');

    ImageHealper clsImage = new ImageHealper();

    /// <summary>
    /// Maps the navigation keys to bitmaps, filled from `clsImage.ToolBarIconList` in the
    /// constructor; it must be set before any navigation icon is refreshed.
    /// </summary>
    Dictionary<string, BitmapImage> IconList;
    /// <summary>
    /// Starts out null and is replaced by the result of each page setup dialog, so later dialogs
    /// open with the last chosen settings.
    /// </summary>
    private PageSettings CurrentPageSettings;
    private FlowDocument _ActiveXpsDocument;
    #endregion <Private Variables>

    #region <Public Variables>
    /// <summary>
    /// `_signaturePad` stays null unless `DisplaySignatureButton` finds a pad during construction;
    /// whatever it holds is passed to `SignDocument`.
    /// </summary>
    public Shared.ElectronicSignature.LookForSignaturePadUtility _padCheck = new Shared.ElectronicSignature.LookForSignaturePadUtility();
    public ESignatureInterface _signaturePad = null;

    #endregion <Public Varaibles>

    #region Constructors

    /// <summary>
    /// `InitializeComponent` must run first because the named controls are used next. `IconList`
    /// must be assigned before `SetPageNavigationButtonImages`, which reads from it.
    /// </summary>
    public PrintPreview(Documents.DocumentBase document, PrintPreviewContainer parent)
    {

      InitializeComponent();
      _document = document;
      
      MaxPage.Content = _document.MaxPage + " " + _document.DocumentName;
      _parent = parent;
      SignButton.Visibility = DisplaySignatureButton(_document);

      clsImage = new ImageHealper();
      IconList = clsImage.ToolBarIconList;
      SetButtonImages();
      SetPageNavigationButtonImages();

    }

    #endregion Constructors

    /// <summary>
    /// Gives the document's queue to the shared printer dialog. If the user prints and changed
    /// settings, the chosen queue is copied back to the document and the dirty flag is cleared
    /// before printing. If the dialog is cancelled, nothing is printed.
    /// </summary>
    protected void OnPrint(object sender, EventArgs e)
    {
      Preferences.ActivePrinter.NGPrintQueue = _document.ActivePrintQueue;
      bool didPrint = Preferences.ActivePrinter.ShowPrinterDialog();

      if (didPrint)
      {
        if (Preferences.ActivePrinter.PrinterSettingsDirty)
        {
          _document.ActivePrintQueue = Preferences.ActivePrinter.NGPrintQueue;
          Preferences.ActivePrinter.PrinterSettingsDirty = false;
        }

        _document.DoPrinting();
      }
    }

    #region Public Methods
    #region Properties
    /// <summary>
    /// Setter only. It renders the assigned flow document for the zero-based page `CurrentPage -
    /// 1`, so page 3 becomes index 2, and shows the resulting fixed document sequence in `dv`.
    /// </summary>
    public FlowDocument ActiveXpsDocument
    {
      set
      {
        _ActiveXpsDocument = value;

        dv.Document = _document.GetXPS(_ActiveXpsDocument, _document.CurrentPage - 1).GetFixedDocumentSequence();
      }
    }

    /// <summary>
    /// Set by `PrintPreviewContainer` from the document's queue when the preview is loaded.
    /// </summary>
    public PrintQueue ActivePrintQueue { get; set; }

    public string DocumentName { get; set; }

    /// <summary>
    /// Bounded by `MaxPage`: on page 3 of 3 the click does nothing. Otherwise the page advances and
    /// the viewer and icons are refreshed.
    /// </summary>
    private void NextPage_Click(object sender, RoutedEventArgs e)
    {
      if (_document.CurrentPage < _document.MaxPage)
      {
        _document.CurrentPage = _document.CurrentPage + 1;
        CurrentPage.Content = _document.CurrentPage;
        ActiveXpsDocument = _document.ActiveXpsDocument;
        SetPageNavigationButtonImages();
      }
    }

    /// <summary>
    /// Does nothing on page 1. Otherwise it steps back one page and re-renders.
    /// </summary>
    private void PreviousPage_Click(object sender, RoutedEventArgs e)
    {
      if (_document.CurrentPage > 1)
      {
        _document.CurrentPage = _document.CurrentPage - 1;
        CurrentPage.Content = _document.CurrentPage;
        ActiveXpsDocument = _document.ActiveXpsDocument;
        SetPageNavigationButtonImages();
      }
    }

    /// <summary>
    /// Jumps to page 1 only when not already there, avoiding a needless re-render.
    /// </summary>
    private void FirstPage_Click(object sender, RoutedEventArgs e)
    {
      if (_document.CurrentPage > 1)
      {
        _document.CurrentPage = 1;
        CurrentPage.Content = _document.CurrentPage;
        ActiveXpsDocument = _document.ActiveXpsDocument;
        SetPageNavigationButtonImages();
      }
    }
    /// <summary>
    /// Jumps to `MaxPage` only when not already there.
    /// </summary>
    private void LastPage_Click(object sender, RoutedEventArgs e)
    {
      if (_document.CurrentPage < _document.MaxPage)
      {
        _document.CurrentPage = _document.MaxPage;
        CurrentPage.Content = _document.CurrentPage;
        ActiveXpsDocument = _document.ActiveXpsDocument;
        SetPageNavigationButtonImages();
      }
    }

    /// <summary>
    /// Prints straight away with the document's current queue, with no dialog. A wait cursor is
    /// shown during the call.
    /// </summary>
    private void QuickPrint_Click(object sender, RoutedEventArgs e)
    {
      System.Windows.Forms.Application.UseWaitCursor = true;
      _document.DoPrinting();
      System.Windows.Forms.Application.UseWaitCursor = false;
    }

    /// <summary>
    /// Seeds the page setup dialog with the last stored settings and keeps whatever it returns.
    /// </summary>
    private void PageSetup_Click(object sender, RoutedEventArgs e)
    {
      Preferences.PageSetup.InitSettings(CurrentPageSettings);
      Preferences.PageSetup.ShowPageSetupDialog();
      CurrentPageSettings = Preferences.PageSetup.GetCurrentPageSetting();
     }

    /// <summary>
    /// Called by the container while its window is closing.
    /// </summary>
    public void CleanUpXpsDocuments()
    {
      _document.CleanUp(-1);
    }

    private void CloseWindow_Click(object sender, RoutedEventArgs e)
    {
      _parent.Close();
    }

    /// <summary>
    /// On a successful signature, marks the document as signed and asks the parent to rebuild the
    /// preview. Because `HasSignature` is now true, the new preview hides the sign button.
    /// </summary>
    private void SignDocument_OnClick(object sender, RoutedEventArgs e)
    {
      if (_document.SignDocument(_signaturePad))
      {
        _document.HasSignature = true;
        _parent.LoadPrintDocument(_parent.MdiParent, _document);
      }
    }

    /// <summary>
    /// At 200 one more step is allowed, so the maximum reached is 210.
    /// </summary>
    private void ZoomIn_Click(object sender, RoutedEventArgs e)
    {
      if (dv.Zoom <= 200)
      {
        dv.Zoom += zoomStepFactor;
      }
    }

    /// <summary>
    /// At 40 a step gives 30, after which the check `&gt; 30` blocks further steps.
    /// </summary>
    private void ZoomOut_Click(object sender, RoutedEventArgs e)
    {
      if (dv.Zoom > 30)
      {
        dv.Zoom -= zoomStepFactor;
      }
    }

    /// <summary>
    /// Resets to 100 percent zoom.
    /// </summary>
    private void FitPage_Click(object sender, RoutedEventArgs e)
    {
        dv.Zoom = 100;
    }

    private void FitPageWidth_Click(object sender, RoutedEventArgs e)
    {
        dv.FitToWidth();
    }

    /// <summary>
    /// Lays out so that at most one page fits across the view.
    /// </summary>
    private void FitMaxPages_Click(object sender, RoutedEventArgs e)
    {
        dv.FitToMaxPagesAcross(1);
    }

    /// <summary>
    /// Lays out so that at most two pages fit side by side.
    /// </summary>
    private void FitTwoPages_Click(object sender, RoutedEventArgs e)
    {
        dv.FitToMaxPagesAcross(2);
    }
    #endregion
    #endregion

    /// <summary>
    /// The button is shown only for an unsigned PlanOfCare document when a signature pad is found.
    /// As a side effect, this fills `_signaturePad`.
    /// </summary>
    private Visibility DisplaySignatureButton(Documents.DocumentBase _document)
    {
      if (_document.DocumentTypeID == (int)Documents.DocumentTypes.PlanOfCare && !_document.HasSignature)
      {
        _signaturePad = _padCheck.FindSigPad();
        if (_signaturePad != null)
          return Visibility.Visible;
        else
          return Visibility.Collapsed;
      }
      else
        return Visibility.Collapsed;

     }

    /// <summary>
    /// Converts the embedded resource bitmaps into WPF images, one per toolbar button. These icons
    /// do not depend on the page, so this runs once at construction.
    /// </summary>
    private void SetButtonImages()
    {
      PrintImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.PrintDialog_696);
      QuickPrintImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.printer_16xLG);
      PageSetupImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.PrintSetup_11011);
      ZoomInImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.Zoom_5442);
      ZoomOutImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.ZoomOut_12927);
      FitPageImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.ZoomToFit);
      FitWidthImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.ZoomToWidth);
      FitMaxPagesImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.View_Portrait_16x);
      TwoPagesImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.SidebySide);
      CloseWindowImage.Source = Components.PrintDocuments.Utilities.Bitmap2BitmapImage(Properties.Resources.Close_16xLG);
    }
    
    /// <summary>
    /// Chooses enabled or disabled icons from the page position. Page 1 of 5 gives first/previous
    /// disabled and next/last enabled. Page 5 of 5 gives the reverse. A one-page document matches
    /// no branch, so all four icons stay disabled.
    /// </summary>
    internal void SetPageNavigationButtonImages()
    {
      /*Each button starts with its disabled image
       *First Page index 0 and 4
       *Previous Page index 1 and 5
       *Next Page index 2 and 6
       *Last Page index 3 and 7
       */

      string firstPageButtonImg = navigationButtonKeys[4];
      string previousPageButtonImg = navigationButtonKeys[5];
      string nextPageButtonImg = navigationButtonKeys[6];
      string lastPageButtonImg = navigationButtonKeys[7];
      //Current page greater than 1 and last page not in focus, meaning there are at least 3 pages
      if (_document.CurrentPage > 1 && _document.CurrentPage < _document.MaxPage)
      {
        firstPageButtonImg = navigationButtonKeys[0];
        previousPageButtonImg = navigationButtonKeys[1];
        nextPageButtonImg = navigationButtonKeys[2];
        lastPageButtonImg = navigationButtonKeys[3];
      }
      //If current page is greater than 1 and the last page is in focus, there is more than 1 page.
      else if (_document.CurrentPage > 1 && _document.CurrentPage == _document.MaxPage)
      {
        firstPageButtonImg = navigationButtonKeys[0];
        previousPageButtonImg = navigationButtonKeys[1];
        nextPageButtonImg =     navigationButtonKeys[6];
        lastPageButtonImg =     navigationButtonKeys[7];
      }
      //current page is 1  but there is more than 1 in the document. 
      else if (_document.CurrentPage == 1 && _document.MaxPage > 1)
      {
        firstPageButtonImg =    navigationButtonKeys[4];
        previousPageButtonImg = navigationButtonKeys[5];
        nextPageButtonImg =     navigationButtonKeys[2];
        lastPageButtonImg =     navigationButtonKeys[3];
      }
      
      // A key missing from `IconList` leaves that button's current image unchanged rather than
      // clearing it.
      BitmapImage firstBi = null;
      firstBi = IconList.TryGetValue(firstPageButtonImg, out firstBi) ? firstBi : null;
      if (firstBi != null)
      {
        FirstPageImage.Source = firstBi;
      }

      BitmapImage previousBi = null;
      previousBi = IconList.TryGetValue(previousPageButtonImg, out previousBi) ? previousBi : null;
      if (previousBi != null)
      {
        PreviousPageImage.Source = previousBi;
      }

      BitmapImage nextBi = null;
      nextBi = IconList.TryGetValue(nextPageButtonImg, out nextBi) ? nextBi : null;
      if (nextBi != null)
      {
        NextPageImage.Source = nextBi;
      }

      BitmapImage lastBi = null;
      lastBi = IconList.TryGetValue(lastPageButtonImg, out lastBi) ? lastBi : null;
      if (lastBi != null)
      {
        LastPageImage.Source = lastBi;
      }
    
      firstBi = previousBi = nextBi = lastBi = null;

    }


  }
}
