#region Using Directives

using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using App.Metadata;
using FileStorage;
using ImageGear.Core;
using ImageGear.Formats;

#endregion

namespace ImageGear.Formats.PDF
{
  /// <summary>
  /// Provides a single page of a PDF document.
  /// </summary>
  /// 
  /// <remarks>
  /// <para>
  /// <b>ImGearPDFPage</b> represents one page of a PDF document.
  /// It inherits from and extends <see cref="ImGearVectorPage"/>.
  /// </para>
  /// </remarks>
  /// 
  /// <seealso cref="ImGearVectorPage"/>

  public sealed class ImGearPDFPage : ImGearVectorPage, ICloneable, IDisposable
  {
    #region Public members 

    /// <summary>
    /// Gets or sets PDFPage, which represents the core page object
    /// </summary>
    internal PdfPage PDFPage
    {
      get
      {
        return this.m_pdfPage;
      }
      set
      {
        this.m_pdfPage = value;
      }
    }//PDFPage 

    /// <summary>
    /// Returns the rotation value for PDF page 
    /// </summary>
    public ImGearRotationValues Rotation
    {
      get
      {
        // Stored rotation is in degrees, so dividing by 90 yields the index 0 to 3, e.g. 270
        // becomes 3.
        return ( ImGearRotationValues )( ( int )this.m_pdfPage.Rotation / 90 );
      }
    }
    /// <summary>
    /// Gets or sets the PDF page crop rectangle.
    /// </summary>
    /// <remarks>
    /// A defined Crop Box <see cref="CropRect"/> restricts the displayable or
    /// printable portion of the page to the rectangle defined. The default
    /// value of CropBox is equal to MediaBox.
    /// <p> Note, CropRect is synonymous to CropRectangle property </p>  
    /// </remarks>
    /// <seealso cref="ImGearPDFPage.CropRectangle"/>    
    internal ImGearRectangle CropRect
    {
      get
      {
        ImGearPDFFixedRect rect = this.m_pdfPage.CropBox;
        return new ImGearRectangle( 0, 0, 0, 0 )
        {
          Left = ImGearPDF.FixedRoundToInt( rect.Left ),
          Top = ImGearPDF.FixedRoundToInt( rect.Top ),
          Right = ImGearPDF.FixedRoundToInt( rect.Right ),
          Bottom = ImGearPDF.FixedRoundToInt( rect.Bottom ),
        };
      }

      set
      {
        ImGearPDFFixedRect rect = new ImGearPDFFixedRect( );
        rect.Left = ImGearPDF.IntToFixed( value.Left );
        rect.Top = ImGearPDF.IntToFixed( value.Top );
        rect.Right = ImGearPDF.IntToFixed( value.Right );
        rect.Bottom = ImGearPDF.IntToFixed( value.Bottom );

        this.m_pdfPage.CropBox = rect;
      }

    }//CropRect   

    /// <summary>
    /// Gets or sets the PDF page crop rectangle.
    /// </summary>
    /// <remarks>
    /// A defined Crop Box <see cref="CropRectangle"/> restricts the displayable or
    /// printable portion of the page to the rectangle defined. The default
    /// value of CropBox is equal to MediaBox.
    /// <p> Note, CropRect is synonymous to CropRectangle property </p>  
    /// </remarks>
    /// <seealso cref="ImGearPDFPage.CropRect"/>
    public ImGearRectangle CropRectangle
    {
      get
      {
        return CropRect;
      }

    }//CropRectangle    

    /// <summary>
    /// Gets the Meida rectangle of PDF page 
    /// </summary>    
    internal ImGearRectangle MediaRect
    {
      get
      {
        ImGearPDFFixedRect rect = m_pdfPage.MediaBox;
        return new ImGearRectangle( 0, 0, 0, 0 )
        {
          Left = ImGearPDF.FixedRoundToInt( rect.Left ),
          Top = ImGearPDF.FixedRoundToInt( rect.Top ),
          Right = ImGearPDF.FixedRoundToInt( rect.Right ),
          Bottom = ImGearPDF.FixedRoundToInt( rect.Bottom ),
        };
      }
    }//MediaRect    

    /// <summary>
    /// Create a rasterized version of the PDF page using the default resolution and bit depth.
    /// </summary>
    /// <returns>Returns a raster page that represents the PDF page.</returns>
    public override ImGearRasterPage Rasterize( )
    {
      // The depth and resolutions come from the PDF filter's current parameters, so the result
      // follows whatever was last set there.
      int depth = ( int )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "Depth" ).Value;
      int dpix = ( int )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "ResolutionX" ).Value;
      int dpiy = ( int )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "ResolutionY" ).Value;

      return Rasterize( depth, dpix, dpiy );

    }//Rasterize( )    

    /// <summary>
    /// Create a rasterized version of the PDF page using specified parameters.
    /// </summary>
    /// <param name="bitDepth">The bitdepth for rasterized image (1, 8, 24 or 32).</param>
    /// <param name="resolutionX">The Resolution in X direction in Points Per Inch</param>
    /// <param name="resolutionY">The Resolution in Y direction in Points Per Inch</param>
    /// <remarks><p>The <b>Rasterize</b> method may throw an <b>ImGearException</b> exception<br/>
    /// in one of the conditions specified below.<br/>
    /// <table>
    /// <tr><td>ERR_MEMORY</td>    <td>There was not enough memory to complete the operation.</td></tr>
    /// <tr><td>ERR_UNSUPPORTED</td>   <td>BitDepth or ResolutionX or ResolutionY value is not supported.</td></tr>
    /// <tr><td>ERR_PARAMETER</td>   <td>The value of one or more parameters is not valid.</td></tr>
    /// <tr><td>ERR_PDF</td>   <td>Internal error in PDF rasterization engine</td></tr>
    /// </table>
    /// </p></remarks>
    /// 
    /// <returns>Returns a raster page that represents the PDF page.</returns>
    public ImGearRasterPage Rasterize( int bitDepth, int resolutionX, int resolutionY )
    {
      return _Rasterize( bitDepth, resolutionX, resolutionY );

    }//Rasterize    

    /// <summary>
    /// Create a rasterized version of the PDF page using ImGearDoubleRectangle.
    /// </summary>
    /// <param name="location">Location in dpi-independent coordinate system.</param>
    /// <param name="size">Size in dpi-independent coordinate system.</param>    
    /// <param name="bitDepth">Bitdepth.</param>
    /// <param name="resolutionX">Horizontal resolution</param>
    /// <param name="resolutionY">Vertical resolution</param>
    /// <returns>Returns a raster page that represents the rectangular portion
    ///          of the PDF page.</returns>
    public ImGearRasterPage Rasterize( ImGearDoublePoint location, ImGearSize size, int bitDepth, double resolutionX, double resolutionY )
    {
      // Zero or negative tile sizes are refused before any buffer is allocated.
      if( ( size.cX <= 0 ) || ( size.cY <= 0 ) )
      {
        ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Tile size must be positive." );
      }

      if( ( resolutionX <= 0.0 ) || ( resolutionY <= 0.0 ) )
      {
        ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Resolution must be positive." );
      }

      ImGearRGBQuad[] palette = null;
      int[] channelDepths = null;
      ImGearColorSpaceIDs csid = ImGearColorSpaceIDs.RGB;
      // Only depths 1, 8, 24 and 32 are accepted; 1 and 8 are grey with a linear palette, 24 is
      // RGB and 32 is CMYK.
      switch( bitDepth )
      {
        case 1:
          channelDepths = new int[1];
          channelDepths[0] = 1;
          csid = ImGearColorSpaceIDs.Grayscale;
          palette = new ImGearRGBQuad[2];

          for( int i = 0; i < palette.Length; i++ )
          {
            // For two entries, i*255 gives black at index 0 and white at index 1.
            palette[i].Red = ( byte )( i * 255 );
            palette[i].Green = ( byte )( i * 255 );
            palette[i].Blue = ( byte )( i * 255 );
          }
          break;

        case 8:
          channelDepths = new int[1];
          channelDepths[0] = 8;
          csid = ImGearColorSpaceIDs.Grayscale;
          palette = new ImGearRGBQuad[256];

          for( int i = 0; i < palette.Length; i++ )
          {
            palette[i].Red = ( byte )i;
            palette[i].Green = ( byte )i;
            palette[i].Blue = ( byte )i;
          }
          break;

        case 24:
          channelDepths = new int[3];
          channelDepths[0] = channelDepths[1] = channelDepths[2] = 8;
          csid = ImGearColorSpaceIDs.RGB;
          break;

        case 32:
          channelDepths = new int[4];
          channelDepths[0] = channelDepths[1] = channelDepths[2] = channelDepths[3] = 8;
          csid = ImGearColorSpaceIDs.CMYK;
          break;

        default:
          ImGearException.ThrowError( ImGearErrorCodes.NOT_IMPLEMENTED_YET );
          break;
      }//switch( bitDepth )

      // Tile rendering takes a scale against DEFAULT_DPI, e.g. 144 dpi against a 72 base gives
      // 2.0.
      double ix = ( resolutionX / ImGearPDF.DEFAULT_DPI );
      double iy = ( resolutionY / ImGearPDF.DEFAULT_DPI );

      ImGearDoubleRectangle rect = new ImGearDoubleRectangle();
      rect.Left = location.X;
      rect.Right = location.X + size.cX;
      rect.Top = location.Y;
      rect.Bottom = location.Y + size.cY;

      // The tile size is taken as output pixels directly; location and size are not scaled by
      // resolution here.
      int destWidth = size.cX;
      int destHeight = size.cY;

      destWidth = FixLineLength( destWidth, bitDepth );

      ImGearRasterPage result = new ImGearRasterPage( destWidth, destHeight, new ImGearColorSpace( csid ), channelDepths, true );

      result.DIB.Palette = palette;
      // The same routine yields the denominator for each axis; each numerator is the resolution
      // times its denominator, e.g. 150.5 dpi becomes 1505/10.
      int resNum = ResolutionFloatToResolutionRationalNumerator( resolutionX );
      int resDen = ResolutionFloatToResolutionRationalNumerator( resolutionY );
      result.DIB.ImageResolution = new ImGearResolution( ( int )( resolutionX * resNum ), resNum, ( int )( resolutionY * resDen ), resDen, ImGearResolutionUnits.INCHES );

      RasterizationCore( result.DIB, rect, ix, iy );

      result.Metadata.Child = Metadata.Child.Clone( );

      return result;

    }//Rasterize    

    /// <summary>
    /// Implements cloning of the PDFpage object
    /// </summary>    
    /// <returns>Returns clone of PDFpage</returns>    
    internal override object SaveState( )
    {
      return PDFPage.ExportArtPage( );
    }//GetNativeContent( )    


    /// <summary>
    /// Set cloned native page objects to PDFpage
    /// </summary>    
    internal override void RestoreState( object dest, object destInfo )
    {
      PDFPage.ImportArtPage( dest, destInfo );
    }//SetNativeData( )    


    /// <summary>
    /// Rasterizes the PDF page using the print depth and print resolution.
    /// </summary>
    /// <returns>Returns a raster page that represents the PDF page.</returns>
    internal override ImGearRasterPage CreateRasterPage()
    {
      // Printing uses its own depth and resolution parameters, kept separate from the screen
      // Rasterize ones.
      int depth = ( int )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "PrintDepth" ).Value;
      int dpix = ( int )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "PrintResolutionX" ).Value;
      int dpiy = ( int )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "PrintResolutionY" ).Value;

      return _Rasterize( depth, dpix, dpiy );
    }


    #endregion
    /// <summary>
    /// Internal method. Sets a new rotation value changing the PDF page rotation value.
    /// </summary>    
    /// <param name="request">Rotation request.</param>   
    internal override void AcceptRotate( IRotationSettings request )
    {
      int newRot = ( int )request.Angle;
      int oldRot = ( int )m_pdfPage.Rotation;

      // Angles add modulo 360, e.g. 270 plus 180 gives 450, stored as 90; one subtraction is
      // enough only while both inputs are below 360.
      oldRot += newRot;
      if( oldRot >= 360 )
      {
        oldRot -= 360;
      }

      m_pdfPage.Rotation = ( IGPDFRotationValues )oldRot;

      // Only quarter turns change the page's shape, so only they rebuild the DIB with width and
      // height swapped.
      if( ( newRot == 90 ) || ( newRot == 270 ) )
      {
        // swap width and height in ImGearPage information
        ImGearDIB newDIB = ImGearDIB.Create( DIB.Height, DIB.Width, DIB.ColorSpace, DIB.ChannelDepths, false );
        // The old DIB's properties are carried over to the new swapped-size DIB before it replaces
        // the current one.
        ImGearDIB.CopyAttributes( newDIB, DIB );
        base.InternalDIB = newDIB;

        m_pdfPage.Rotate90( );
      }
    }// Rotate    

    /// <summary>
    /// Returns a clone of the page and all its properties, including metadata.
    /// The page content object is copied but not the content itself.
    /// </summary>
    ///
    /// <returns>An <see cref="ICloneable"/> object that is a clone of the page
    /// and its properties. The returned object must be cased to an
    /// <see cref="ImGearPDFPage"/> object.
    /// </returns>
    object ICloneable.Clone()
    {
      return Clone();
    }

    /// <summary>
    /// Returns a clone of the page and all its properties, including metadata.
    /// The page content object is copied but not the content itself.
    /// </summary>
    ///
    /// <returns>An <see cref="ImGearPDFPage"/> object that is a clone of the page
    /// and its properties.
    /// </returns>
    public override ImGearPage Clone()
    {
      // The page is copied into a fresh one-page document; the new page's wrapper is built before
      // the temporary document is disposed.
      PdfDocument dest = PdfDocument.Create();

      dest.InsertPages( -1, PDFPage.PDFDoc, PDFPage.IndexInDoc, 1, 0 );

      ImGearPDFPage _newPage = new ImGearPDFPage( dest.GetPage( 0 ), ( ( ImGearMetadataNode )Metadata ).Format );
      dest.Dispose();

      return _newPage;
    }//Clone( )    
    /// <summary>
    ///  Gets a page object from the contents stream of a page object.
    /// </summary>
    /// <returns>Returns the content, which is an ImGearPDFContent object.</returns>  
    public ImGearPDEContent GetContent()
    {
      return PDFPage.GetContent();
    }//GetContent( ) 


    /// <summary>
    /// Generates new content from the modified content in the cache, insert it into the content streams
    /// in a specified page object and then delete the main for the old content streams. Also called to
    /// commit changes to a form object accessed through an annotation or form field.
    /// </summary>   
    /// <returns>True if Succeed, False if Failed.</returns>  
    public bool SetContent()
    {
      return PDFPage.SetContent();
    }//SetContent( ) 


    /// <summary>
    /// Releases a page object's contents, optionally commits any changes made to
    /// the content, then releases the page object obtained from GetContent.
    /// </summary>    
    public void ReleaseContent()
    {
      PDFPage.ReleaseContent();
    }//ReleaseContent( ) 

    /// <summary>
    /// Resets the display cache of the page.
    /// </summary>
    public void ResetDisplayCache()
    {
      PDFPage.ResetDisplayCache();
    }//ResetDisplayCache( ) 

    #region Internal members

    /// <summary>
    /// Creates the page from a core PDF page. 
    /// </summary>
    /// <param name="pdfPage">Core PDF page.</param>
    /// <param name="format">The file format that defines the type of file or image.</param>
    internal ImGearPDFPage( PdfPage pdfPage, ImGearMetadataFormats format )
    {
      PDFPage = pdfPage;

      // The page DIB is sized from the crop box as seen after rotation, so a 90 or 270 degree page
      // gets width and height swapped.
      ImGearPDFFixedRect pdfRect = PDFPage.CropBox;
      pdfRect = RotateRect( pdfRect, PDFPage.Rotation,
        Math.Abs( pdfRect.Right - pdfRect.Left ), Math.Abs( pdfRect.Bottom - pdfRect.Top ) );

      int width = Math.Abs( ImGearPDF.FixedRoundToInt( pdfRect.Right - pdfRect.Left ) );
      int height = Math.Abs( ImGearPDF.FixedRoundToInt( pdfRect.Bottom - pdfRect.Top ) );
      int[] nl = { 8, 8, 8 };

      // The page DIB holds size and resolution only; it is a 24-bit RGB placeholder at DefaultDpi
      // with no rendered pixels.
      base.InternalDIB = ImGearDIB.Create( width, height, new ImGearColorSpace( ImGearColorSpaceIDs.RGB ), nl, false );

      DIB.ImageResolution.Units = ImGearResolutionUnits.INCHES;
      DIB.ImageResolution.XNumerator = DefaultDpi;
      DIB.ImageResolution.XDenominator = 1;
      DIB.ImageResolution.YNumerator = DefaultDpi;
      DIB.ImageResolution.YDenominator = 1;

      ( ( ImGearMetadataNode )Metadata ).Format = format;
      Metadata.Child = new ImGearMetadataTree( format, ( int )format );

    }//ImGearPDFPage( )    

    /// <summary>
    /// Constructor.
    /// </summary>
    /// <param name="document">ImGearPDFDocument object.</param>
    /// <param name="index">Global index of the page in the PDF.</param>
    /// <param name="rect">Page clipping rectangle. If empty rect is supplied - page will be rasterized with CropBox.</param>
    internal ImGearPDFPage( ImGearPDFDocument document, int index, ImGearPDFFixedRect rect )
    {
      // An empty rect lets the core page fall back to the crop box, and the DIB is then sized from
      // the crop box as well.
      PDFPage = PdfPage.Create( document.PDFDoc, index, rect );

      ImGearPDFFixedRect sizeRect = rect;
      if( ( rect.Right == rect.Left ) || ( rect.Bottom == rect.Top ) )
      {
        sizeRect = PDFPage.CropBox;
        sizeRect = RotateRect( sizeRect, PDFPage.Rotation,
          Math.Abs( sizeRect.Right - sizeRect.Left ), Math.Abs( sizeRect.Bottom - sizeRect.Top ) );
      }

      int width = Math.Abs( ImGearPDF.FixedRoundToInt( sizeRect.Right - sizeRect.Left ) );
      int height = Math.Abs( ImGearPDF.FixedRoundToInt( sizeRect.Bottom - sizeRect.Top ) );
      int[] nl = { 8, 8, 8 };

      base.InternalDIB = ImGearDIB.Create( width, height, new ImGearColorSpace( ImGearColorSpaceIDs.RGB ), nl, false );

      DIB.ImageResolution.Units = ImGearResolutionUnits.INCHES;
      DIB.ImageResolution.XNumerator = DefaultDpi;
      DIB.ImageResolution.XDenominator = 1;
      DIB.ImageResolution.YNumerator = DefaultDpi;
      DIB.ImageResolution.YDenominator = 1;

      ImGearPDFDocumentPageArray pdfPages = ( ImGearPDFDocumentPageArray )( object )document.Pages;
      // The new page registers itself in the document's page array at its index and the document's
      // live page count goes up by one.
      pdfPages.InsertInternal( PDFPage.IndexInDoc, this );
      document.ActualCount++;

      ( ( ImGearMetadataNode )Metadata ).Format = ImGearMetadataFormats.ImGearPDF;
      Metadata.Child = new ImGearMetadataTree( ImGearMetadataFormats.ImGearPDF, ( int )ImGearMetadataFormats.ImGearPDF );
    }//ImGearPDFPage( )    

    /// <summary>
    /// Finalizes an instance of the ImGearPDFPage class.
    /// </summary>
    /// <seealso cref="ImGearPDFPage"/>
    ~ImGearPDFPage()
    {
      Dispose( false );
    }//~ImGearPDFPage( )    
    /// <summary>
    /// Process the dispose according to the bDispose parameter.      
    /// </summary>    
    /// <param name="bDispose">Indicates how to process the bDispose operation.</param>
    /// <seealso cref="ImGearPDFPage"/>
    void Dispose( bool bDispose )
    {
      // Safe to call more than once; only the first call does work, and the finalizer path only
      // drops the reference.
      if( !m_disposed )
      {
        if( bDispose )
        {
          if( m_pdfPage != null )
          {
            // Disposing the page also disposes its owning document, so a page that shares a
            // document with others takes that document with it.
            m_pdfPage.Dispose( );

            if( m_pdfPage.PDFDoc != null )
            {
              m_pdfPage.PDFDoc.Dispose( );
            }
          }
        }
        m_pdfPage = null;
      }
      m_disposed = true;
    }//Dispose    
    /// <summary>
    /// Releases all resources associated with this object.
    /// </summary>
    public void Dispose()
    {
      Dispose( true );
      GC.SuppressFinalize( this );
    }//Dispose( ) 

    /// <summary>
    ///    Adjust Rect when page is rotated
    /// </summary>    
    /// <returns>PDF rect</returns>    
    /// <param name="srcRect">Rect before turning</param>    
    /// <param name="rotate">Rotation value</param>   
    /// <param name="width">width of page</param>   
    /// <param name="height">height of page</param>   
    ImGearPDFFixedRect RotateRect( ImGearPDFFixedRect srcRect, IGPDFRotationValues rotate, int width, int height )
    {
      ImGearPDFFixedRect rc = new ImGearPDFFixedRect( );

      // Maps a rect into the rotated frame using the page width or height; e.g. at 180 degrees a
      // left edge 10 on a 600 wide page becomes a right edge 590. Unlisted values give an all-zero
      // rect.
      switch( rotate )
      {
        case IGPDFRotationValues.VALUE_0:
          rc.Top = srcRect.Top;
          rc.Left = srcRect.Left;
          rc.Bottom = srcRect.Bottom;
          rc.Right = srcRect.Right;
          break;

        case IGPDFRotationValues.VALUE_90:
          rc.Top = width - srcRect.Left;
          rc.Left = srcRect.Bottom;
          rc.Bottom = width - srcRect.Right;
          rc.Right = srcRect.Top;
          break;

        case IGPDFRotationValues.VALUE_180:
          rc.Right = width - srcRect.Left;
          rc.Left = width - srcRect.Right;
          rc.Top = height - srcRect.Bottom;
          rc.Bottom = height - srcRect.Top;
          break;

        case IGPDFRotationValues.VALUE_270:
          rc.Right = height - srcRect.Bottom;
          rc.Bottom = srcRect.Left;
          rc.Left = height - srcRect.Top;
          rc.Top = srcRect.Right;
          break;

        default:
          break;
      }//switch

      return rc;
    }//RotateRect()    
    /// <summary>
    /// Transform the DIB rectangular image to the PDF format.
    /// </summary>
    /// <param name="dib">Source DIB.</param>
    /// <param name="srcRect">Dest rectangle. PDF XY coordinate.</param>
    /// <param name="orient">PDF page output orientationz.</param>
    /// <param name="flag">Option for render.</param>
    void DibToPdf( ImGearDIB dib, IImGearRectangle srcRect, ImGearOrientationModes orient, ImGearPDFSmoothFlags flag )
    {
      ImGearRectangle rect = new ImGearRectangle( 0, 0, srcRect.Width, srcRect.Height );
      ImGearArrayRef imgref;

      if( ( object )dib is RunLengthDib )
      {
        // Row-packed DIBs get a scratch buffer of one padded row times the height, which the
        // renderer fills and the rows are copied back from afterwards.
        int stride = DibLineLength( dib.Width, dib.BitDepth ) * dib.Height;
        imgref = new ImGearArrayRef( new byte[stride] );
      }
      else
      {
        imgref = dib.GetImage();
      }

      m_pdfPage.DrawToMemory( flag, ( uint )dib.BitDepth, rect,
        orient, ( byte[] )imgref.Content, imgref.Content.Length );

      // The renderer wrote into the scratch buffer, so each packed row is rebuilt from it one line
      // at a time.
      if( ( object )dib is RunLengthDib )
      {
        RunLengthDib dib8 = ( RunLengthDib )( object )dib;
        int stride = DibLineLength( dib8.Width, dib8.BitDepth );
        byte[] srcLine = new byte[stride];
        int[] tmpLine = PixelStorage.CreateRowBuffer( dib8.Width );

        for( int i = 0; i < dib8.Height; i++ )
        {
          // Rows are read at the process-dependent stride, the same one used to size the scratch
          // buffer.
          Array.Copy( ( byte[] )imgref.Content, i * stride, srcLine, 0, stride );
          PixelStorage.a( srcLine, 0, tmpLine, dib8.Width );
          dib8.RowRuns[i] = PixelStorage.PackRow( tmpLine );
        }
      }//if( dib is RunLengthDib )
    }//DibToPdf( )    

    /// <summary>
    /// Transform the PDF rectangular image to the DIB format.
    /// </summary>
    /// <param name="rect">Source rectangle.</param>
    /// <param name="rotate">Rotation value.</param>
    /// <param name="width">Page Width.</param>
    /// <param name="height">Page Height.</param>
    /// <returns> Dest rectangle. PDF XY coordinate.</returns>
    ImGearRectangle InitialRect( IImGearRectangle rect, IGPDFRotationValues rotate, int width, int height )
    {
      // Coordinates are rewritten in place on the cast instance; at 0 degrees the rect comes back
      // unchanged.
      ImGearRectangle rc = ( ImGearRectangle )rect;

      switch( rotate )
      {
        case IGPDFRotationValues.VALUE_90:
          rc.Top = rect.Left;
          // The +1 keeps edges inclusive in pixel terms, e.g. bottom 99 on a height 100 page gives
          // left 2.
          rc.Left = height - rect.Bottom + 1;
          rc.Bottom = rect.Right;
          rc.Right = height - rect.Top + 1;
          break;

        case IGPDFRotationValues.VALUE_180:
          rc.Right = width - rect.Left + 1;
          rc.Left = width - rect.Right + 1;
          rc.Top = height - rect.Bottom + 1;
          rc.Bottom = height - rect.Top + 1;
          break;

        case IGPDFRotationValues.VALUE_270:
          rc.Right = rect.Bottom;
          rc.Bottom = width - rect.Left + 1;
          rc.Left = rect.Top;
          rc.Top = width - rect.Right + 1;
          break;

        case IGPDFRotationValues.VALUE_0:
          break;

        default:
          break;
      }
      return rc;
    }//InitialRect()    

    /// <summary>
    /// This function transforms DIB rect to PDF rect using current Rotation of PDF page.
    /// </summary>
    /// <param name="rect">Rectangular to transform.</param>
    /// <returns>PDF rectangle.</returns>
    ImGearRectangle PDFCalculateRect( IImGearRectangle rect )
    {
      ImGearRectangle cropRect = CropRect;

      // Starts from the current crop box and pulls each edge inward by the DIB margin outside the
      // requested rect; the ±1 and ±2 terms differ by rotation and must stay as they are to keep
      // existing crops aligned.
      switch( m_pdfPage.Rotation )
      {
        case IGPDFRotationValues.VALUE_0:
          cropRect.Left += rect.Left;
          cropRect.Right -= DIB.Width - rect.Right - 1;
          cropRect.Top -= rect.Top;
          cropRect.Bottom += DIB.Height - rect.Bottom - 1;
          break;

        case IGPDFRotationValues.VALUE_90:
          {
            InitialRect( rect, IGPDFRotationValues.VALUE_270, DIB.Width, DIB.Height );
            cropRect.Left += rect.Left;
            cropRect.Right -= DIB.Height - rect.Right - 1;
            cropRect.Top -= rect.Top - 2;
            cropRect.Bottom += DIB.Width - rect.Bottom + 1;
          }
          break;

        case IGPDFRotationValues.VALUE_180:
          {
            InitialRect( rect, IGPDFRotationValues.VALUE_180, DIB.Width, DIB.Height );
            cropRect.Left += rect.Left;
            cropRect.Right -= DIB.Width - rect.Right + 1;
            cropRect.Top -= rect.Top;
            cropRect.Bottom += DIB.Height - rect.Bottom + 1;
          }
          break;

        case IGPDFRotationValues.VALUE_270:
          {
            InitialRect( rect, IGPDFRotationValues.VALUE_90, DIB.Width, DIB.Height );
            cropRect.Left += rect.Left - 2;
            cropRect.Right -= DIB.Height - rect.Right + 1;
            cropRect.Top -= rect.Top;
            cropRect.Bottom += DIB.Width - rect.Bottom - 1;
          }
          break;
      }
      return cropRect;
    }//PDFCalculateRect( )    

    /// <summary>
    /// Applies a new page rectangle: sets the crop box and resizes the page DIB.
    /// </summary>
    /// <param name="request">Page rectangle request.</param>
    internal override void AcceptCrop( IBoundedObject request )
    {
      IGPDFRotationValues rotation = m_pdfPage.Rotation;
      ImGearRectangle rect = PDFCalculateRect( request.Rect );
      // The crop box is set before the DIB is rebuilt, and the rebuilt size is taken from the rect
      // as seen after the page's rotation.
      CropRect = rect;
      rect = InitialRect( rect, rotation, Math.Abs( rect.Right - rect.Left ), Math.Abs( rect.Top - rect.Bottom ) );

      ImGearDIB newDIB = ImGearDIB.Create( Math.Abs( rect.Right - rect.Left ), Math.Abs( rect.Top - rect.Bottom ), DIB.ColorSpace, DIB.ChannelDepths, false );
      ImGearDIB.CopyAttributes( newDIB, DIB );
      base.InternalDIB = newDIB;
    }//ApplyRectRequest( )    

    /// <summary>
    /// Draws the PDF page either into a memory buffer or onto a device context.
    /// </summary>
    /// <param name="request">Render request.</param>
    internal override void AcceptDraw( IRenderContext request )
    {
      bool incrementalRendering = ( bool )ImGearFileFormats.Filters.Get( ImGearFormats.PDF ).Parameters.GetByName( "IncRend" ).Value;
      ImGearPDFPageDrawMode drawMode = ( ImGearPDFPageDrawMode )ImGearFileFormats.Filters.Get( ImGearFormats.PDF ).Parameters.GetByName( "DrawMode" ).Value;
      // Fixed render parameter passed to both drawing paths.
      uint renderParameter = 720;
      // The device context is held from here until the finally block releases it, including when
      // drawing throws.
      IntPtr hdc = request.Graphics.GetHdc();
      IntPtr hwnd = request.HWND;

      try
      {
        try
        {
          ImGearOrientationModes orientation = request.OrientationMode;
          // A content buffer in the request selects memory drawing; without one, drawing goes
          // straight to the device context.
          if( request.Content != null )
          {
            m_pdfPage.DrawToBitmapBuffer( request.DeviceRect, request.WindowRect, ( uint )orientation, hwnd,
              request.Content, request.ContentOffset, 0, request.BkRed, request.BkGreen, request.BkBlue,
              incrementalRendering, drawMode, renderParameter );
          }
          else
          {
            m_pdfPage.DrawToDeviceContext( request.DeviceRect, request.WindowRect, ( uint )orientation, hwnd,
              hdc, 0, request.BkRed, request.BkGreen, request.BkBlue,
              incrementalRendering, drawMode, renderParameter );
          }
        }
        catch( ImGearException ex )
        {
          // Drawing errors are downgraded to warnings so a failed page render does not abort the
          // caller's paint.
          ImGearWarning.Warning( ex.ErrorCode, ex.Message );
        }
      }
      finally
      {
        request.Graphics.ReleaseHdc( hdc );
      }
    }//Draw( )    

    /// <summary>
    /// Get line length of DIB object.
    /// </summary>
    /// <param name="width">Width of image.</param>
    /// <param name="bitDepth">Bits per pixel in bit.</param>
    /// <returns>stride.</returns>
    int DibLineLength_32( int width, int bitDepth )
    {
      // Depths between 9 and 15 are treated as 16 bits per pixel when sizing a row.
      if( bitDepth > 8 && bitDepth < 16 )
      {
        bitDepth = 16;
      }
      // Rows are padded to 32 bits; e.g. width 10 at 24 bpp gives 240 bits, rounded to 256, so 32
      // bytes.
      int len = ( ( width * bitDepth + 31 ) & ~31 ) >> 3;
      return len;
    }//DibLineLength_32( )    

    /// <summary>
    /// Get line length of DIB object.
    /// </summary>
    /// <param name="width">Width of image.</param>
    /// <param name="bitDepth">Bits per pixel in bit.</param>
    /// <returns>stride.</returns>
    int DibLineLength_64( int width, int bitDepth )
    {
      if( bitDepth > 8 && bitDepth < 16 )
      {
        bitDepth = 16;
      }
      // Rows are padded to 64 bits; e.g. width 10 at 24 bpp gives 240 bits, rounded to 256, so 32
      // bytes, while width 3 at 8 bpp gives 8 bytes here against 4 for 32-bit padding.
      int len = ( ( width * bitDepth + 63 ) & ~63 ) >> 3;
      return len;
    }//DibLineLength_64( )    


    /// <summary>
    /// Return true if we are in x64 process. False otherwise.
    /// </summary>
    bool Is64BitMode()
    {
      return IntPtr.Size == 8;
    }//Is64BitMode( )    


    /// <summary>
    /// Get line length of DIB object.
    /// </summary>
    /// <param name="width">Width of image.</param>
    /// <param name="bitDepth">Bits per pixel in bit.</param>
    /// <returns>stride.</returns>
    int DibLineLength( int width, int bitDepth )
    {
      if( Is64BitMode() )
        return DibLineLength_64( width, bitDepth );
      return DibLineLength_32( width, bitDepth );
    }//DibLineLength( )    

    /// <summary>
    /// Returns the smallest image width, not less than 'width', whose 64-bit aligned line length
    /// equals its 32-bit aligned line length.
    /// </summary>
    /// <param name="width">Image width.</param>
    /// <param name="bitDepth">Image bit depth.</param>
    /// <returns>New width.</returns>
    int FixLineLength( int width, int bitDepth )
    {
      if( Is64BitMode() )
      {
        // Loop ends because widening the width eventually brings the 64-bit padded length level
        // with the 32-bit one; on 32-bit processes the width is returned unchanged.
        while( DibLineLength_64( width, bitDepth ) != DibLineLength_32( width, bitDepth ) )
        {
          width++;
        }
      }//if

      return width;
    }//FixLineLength( )    


    /// <summary>
    /// Rasterize PDF page with specified bit depth and resolution.
    /// </summary>    
    /// <param name="bitDepth">Bit depth.</param>
    /// <param name="resx">Horizontal resolution.</param>
    /// <param name="resy">Vertical resolution.</param>
    /// <returns>Raster page.</returns>
    ImGearRasterPage _Rasterize( int bitDepth, int resx, int resy )
    {
      ImGearPDFSmoothFlags flags = ( ImGearPDFSmoothFlags )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "SmoothFlags" ).Value;

      ImGearRGBQuad[] palette = null;
      int[] ChannelDepths = null;
      ImGearColorSpaceIDs csid = ImGearColorSpaceIDs.RGB;
      // Same depth-to-colour-space table as the tile Rasterize; the two must stay in step.
      switch( bitDepth )
      {
        case 1:
          ChannelDepths = new int[1];
          ChannelDepths[0] = 1;
          csid = ImGearColorSpaceIDs.Grayscale;
          palette = new ImGearRGBQuad[2];

          for( int i = 0; i < palette.Length; i++ )
          {
            palette[i].Red = ( byte )( i * 255 );
            palette[i].Green = ( byte )( i * 255 );
            palette[i].Blue = ( byte )( i * 255 );
          }
          break;

        case 8:
          ChannelDepths = new int[1];
          ChannelDepths[0] = 8;
          csid = ImGearColorSpaceIDs.Grayscale;
          palette = new ImGearRGBQuad[256];

          for( int i = 0; i < palette.Length; i++ )
          {
            palette[i].Red = ( byte )i;
            palette[i].Green = ( byte )i;
            palette[i].Blue = ( byte )i;
          }
          break;

        case 24:
          ChannelDepths = new int[3];
          ChannelDepths[0] = ChannelDepths[1] = ChannelDepths[2] = 8;
          csid = ImGearColorSpaceIDs.RGB;
          break;

        case 32:
          ChannelDepths = new int[4];
          ChannelDepths[0] = ChannelDepths[1] = ChannelDepths[2] = ChannelDepths[3] = 8;
          csid = ImGearColorSpaceIDs.CMYK;
          break;

        default:
          ImGearException.ThrowError( ImGearErrorCodes.NOT_IMPLEMENTED_YET );
          break;
      }

      // Page size in the DIB is at DEFAULT_DPI, so output pixels scale by resx / DEFAULT_DPI;
      // integer math truncates, e.g. width 612 at 150 dpi with a 72 base gives 1275.
      int destWidth = DIB.Width * resx / ImGearPDF.DEFAULT_DPI;
      int destHeight = DIB.Height * resy / ImGearPDF.DEFAULT_DPI;

      // On a 64-bit process the width is widened until 64-bit and 32-bit row lengths agree, so the
      // buffer layout matches either stride rule.
      destWidth = FixLineLength( destWidth, bitDepth );

      ImGearRasterPage result = new ImGearRasterPage( destWidth, destHeight,
        new ImGearColorSpace( csid ), ChannelDepths, true );

      result.DIB.Palette = palette;
      result.DIB.ImageResolution = new ImGearResolution( resx, 1, resy, 1, ImGearResolutionUnits.INCHES );

      ImGearRectangle RenderingRegion = new ImGearRectangle( result.DIB.Width, result.DIB.Height );

      DibToPdf( result.DIB, RenderingRegion, ImGearOrientationModes.TOP_LEFT, flags );

      result.Metadata.Child = Metadata.Child.Clone();

      return result;

    }//_Rasterize( )    

    /// <summary>
    /// Method returns  which rational expression should we use for resolution: e.g. TIFF XResolution = 72/1, YResolution = 72/1,
    ///   but if it is 50.5, method returns 10, and resolution should be asigned as XResolution = 505/10, YResolution = 505/10       
    /// </summary>
    /// <param name="resoluton">Resolustion.</param>   
    /// <returns>Which rational expression should we use for resolution divider.</returns>
    int ResolutionFloatToResolutionRationalNumerator( double resoluton )
    {
      double multiplyer = 1;
      int tryCount = 20;
      double tryRange = 0.0001;

      int count = 0;
      for( count = 0; count < tryCount; count++ )
      {
        // Finds the power of ten that makes the resolution whole within 0.0001; e.g. 50.5 needs
        // 10, giving 505/10, and 72 needs 1.
        if( ( resoluton * multiplyer - Math.Floor( resoluton * multiplyer ) ) < tryRange )
        {
          break;
        }
        multiplyer *= 10;
      }

      // After 20 tries without a whole value the resolution cannot be expressed as a rational and
      // an error is raised.
      if( count >= tryCount )
      {
        ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Can't convert fractional resolution value to an integer numerator/denominator pair.", ( int )ImGearParameterNames.Resolution, ( int )resoluton );
      }

      // The multiplier is 10 raised to the number of tries, so it overflows int well before 20
      // tries; values needing many decimals hit the error instead.
      return ( int )multiplyer;
    }//ResolutionFloatToResolutionRationalNumerator( )    


    /// <summary>
    /// Core function to process dib.
    /// </summary>
    /// <param name="dib">Target DIB .</param>
    /// <param name="region">Dest rectangle. PDF XY coordinate.</param>
    /// <param name="resx">Horizontal resolution.</param>
    /// <param name="resy">Vertical resolution.</param>
    void RasterizationCore( ImGearDIB dib, ImGearDoubleRectangle region, double resx, double resy )
    {
      ImGearPDFSmoothFlags flags = ( ImGearPDFSmoothFlags )ImGearFileFormats.Filters.Get( m_pdfPage.PDFDoc.Format ).Parameters.GetByName( "SmoothFlags" ).Value;
      ImGearArrayRef imgref;

      if( ( object )dib is RunLengthDib )
      {
        // Same scratch-buffer scheme as DibToPdf: row-packed DIBs are rendered into a flat buffer
        // and unpacked afterwards.
        int stride = DibLineLength( dib.Width, dib.BitDepth ) * dib.Height;
        imgref = new ImGearArrayRef( new byte[stride] );
      }
      else
      {
        imgref = dib.GetImage();
      }

      // Resolutions here are scale factors against DEFAULT_DPI, not dots per inch.
      m_pdfPage.RenderTileToMemory( flags, ( uint )dib.BitDepth, region,
          ( byte[] )imgref.Content, imgref.Content.Length, resx, resy );

      if( ( object )dib is RunLengthDib )
      {
        RunLengthDib dib8 = ( RunLengthDib )( object )dib;
        int stride = DibLineLength( dib8.Width, dib8.BitDepth );
        byte[] srcLine = new byte[stride];
        int[] tmpLine = PixelStorage.CreateRowBuffer( dib8.Width );

        for( int i = 0; i < dib8.Height; i++ )
        {
          Array.Copy( ( byte[] )imgref.Content, i * stride, srcLine, 0, stride );
          PixelStorage.a( srcLine, 0, tmpLine, dib8.Width );
          dib8.RowRuns[i] = PixelStorage.PackRow( tmpLine );
        }
      }
    }// Rasterization

    const int DefaultDpi = 72;
    internal const int FixedPointOne = 65536;

    PdfPage m_pdfPage;    
    bool m_disposed;    

    enum IGPDFDeviceType : int
    {
      WINDOW = 0,
      MEMORY = 1,
    }
    
    #endregion
  }//class ImGearPDFPage    


  /// <summary>
  /// Provides a single WordFinder of a PDF document.
  /// </summary>
  public sealed class ImGearPDFWordFinder : ImGearPDFObject
  {
    #region DLL functions
    /// <summary>
    /// Create custom wordfinder for PDF document.
    /// </summary>
    /// <param name="document">Pointer to the PDF document object</param>
    /// <param name="encodingInfo">Reserved. Should be set to NULL value. Specifies userspace font encoding information. </param>
    /// <param name="encodingVector">Reserved. Should be set to NULL value. Specifies user-space font encoding vector. </param>
    /// <param name="ligatureTable">Reserved. Should be set to NULL value. Specifies ligaturs table.</param>
    /// <param name="algorithmVersion">Wordfinder algorithm version.</param>
    /// <param name="options">Document options. Specify options flags or bitwise-or them together. </param>
    /// <returns>Pointer to WordFinder object</returns>
    [DllImport( "IGPDF17nu.dll" )]
    static extern IntPtr CPDDoc_CreateWordFinder( IntPtr document,
                                                   [In, MarshalAs( UnmanagedType.LPArray )] short[] encodingInfo,
                                                   [In, MarshalAs( UnmanagedType.LPArray )] string[] encodingVector,
                                         [In, MarshalAs( UnmanagedType.LPArray )] string[] ligatureTable,
                                                   ImGearPDFWordFinderVersion algorithmVersion,
                                                   ImGearPDFContextFlags options,
                                                   IntPtr reserved );

    /// <summary>
    /// Overload that passes raw pointers, so the three reserved tables can be sent as IntPtr.Zero
    /// instead of marshalled arrays.
    /// </summary>
    [DllImport( "IGPDF17nu.dll" )]
    static extern IntPtr CPDDoc_CreateWordFinder( IntPtr document,
                                                     IntPtr encodingInfo,
                                                     IntPtr encodingVector,
                                                     IntPtr ligatureTable,
                                                     ImGearPDFWordFinderVersion algorithmVersion,
                                                     ImGearPDFContextFlags options,
                                                     IntPtr reserved );

    /// <summary>
    /// The UCS variant takes no encoding tables; words it returns are read in UTF-16LE, which is
    /// why the page wrapper records the unicode flag.
    /// </summary>
    [DllImport( "IGPDF17nu.dll" )]
    static extern IntPtr CPDDoc_CreateWordFinderUCS( IntPtr document,
                                                       ImGearPDFWordFinderVersion algorithmVersion,
                                                       ImGearPDFContextFlags options,
                                                       IntPtr reserved );



    /// <summary>
    /// Delete WordFinder
    /// </summary>
    /// <param name="pWordFinder">Pointer to PDF wordfinder object</param>
    [DllImport( "IGPDF17nu.dll" )]
    static extern void CPDWordFinder_Delete( IntPtr pWordFinder );

    /// <summary>
    /// Acquie word list
    /// </summary>
    /// <param name="pWordFinder">Pointer to PDF wordfinder object</param>
    /// <param name="pageNumber">Page number</param>
    /// <returns>Total words count on page</returns>
    [DllImport( "IGPDF17nu.dll" )]
    static extern Int32 CPDWordFinder_AcquireWordList( IntPtr pWordFinder,
                                                          Int32 pageNumber );

    /// <summary>
    /// Release word list
    /// </summary>
    /// <param name="pWordFinder">Pointer to PDF wordfinder object</param>
    /// <param name="pageNumber">Page number</param>
    [DllImport( "IGPDF17nu.dll" )]
    static extern void CPDWordFinder_ReleaseWordList( IntPtr pWordFinder,
                                                             Int32 pageNumber );

    /// <summary>
    /// Get word from WordFinder
    /// </summary>
    /// <param name="pWordFinder">Pointer to PDF wordfinder object</param>
    /// <param name="options">Search options. Specify options flags or sequence them together</param>
    /// <param name="index">Word index after AcquireWordList</param>
    /// <returns>Pointer to the word object</returns>
    [DllImport( "IGPDF17nu.dll" )]
    static extern IntPtr CPDWordFinder_GetWord( IntPtr pWordFinder,
                                                     ImGearPDFContextFlags options,
                                                     Int32 index );
    #endregion

    #region Public members

    /// <summary>
    /// Create ImGearPDFWordFinder object
    /// </summary>
    /// <param name="encodingInfo">Reserved. Should be set to null.</param>
    /// <param name="encodingVector">Reserved. Should be set to null.</param>
    /// <param name="ligatureTable">Reserved. Should be set to null.</param>
    /// <param name="document">PDF Document object for which we create WordFinder</param>
    /// <param name="algorithmVersion">Version of wordfinder algorithm</param>
    /// <param name="options">Search options.</param>
    public ImGearPDFWordFinder( ImGearPDFDocument document,
                                       short[] encodingInfo,
                                       string[] encodingVector,
                                       string[] ligatureTable,
                                       ImGearPDFWordFinderVersion algorithmVersion,
                                       ImGearPDFContextFlags options )
    {
      try
      {
        // Creation failures are handed to the base object's handler rather than thrown from here.
        this.az = CPDDoc_CreateWordFinder( document.PDFDoc.az,
                                                 encodingInfo,
                                                 encodingVector,
                                                 ligatureTable,
                                                 algorithmVersion,
                                                 options,
                                                 IntPtr.Zero );
      }
      catch( Exception ex )
      {
        this.OnGearException(ex);
      }
    }

    /// <summary>
    /// Create ImGearPDFWordFinder object
    /// </summary>    
    /// <param name="document">PDF Document object for which we create WordFinder</param>
    /// <param name="algorithmVersion">Version of wordfinder algorithm</param>
    /// <param name="options">Search options.</param>    
    public ImGearPDFWordFinder( ImGearPDFDocument document,
                                       ImGearPDFWordFinderVersion algorithmVersion,
                                       ImGearPDFContextFlags options )
    {
      try
      {
        this.az = CPDDoc_CreateWordFinder( document.PDFDoc.az,
                                                 System.IntPtr.Zero,
                                                 System.IntPtr.Zero,
                                                 System.IntPtr.Zero,
                                                 algorithmVersion,
                                                 options,
                                                 IntPtr.Zero );
      }
      catch( Exception ex )
      {
        this.OnGearException(ex);
      }
    }

    /// <summary>
    /// Constructs an unicode <b>ImGearPDFWordFinder</b> object from the specified document;
    /// Unicode word finder constructs slowly but returns word codes and word length 
    /// in UTF-16LE format, so character lines can be extracted without code page conversion.
    /// </summary>
    /// <param name="document">The <see cref="ImGearPDFDocument"/> object.</param>    
    /// <param name="algorithmVersion">The version of the algorithm.</param>
    /// <param name="options">Specifies word search processing options. Combine the specified
    /// options using a bitwise-OR.</param>
    /// <returns><b>ImGearPDFWordFinder</b> object.</returns>
    public static ImGearPDFWordFinder CreateUnicode( ImGearPDFDocument document,
                                                    ImGearPDFWordFinderVersion algorithmVersion,
                                                    ImGearPDFContextFlags options )
    {
      return new ImGearPDFWordFinder( document, algorithmVersion, options, System.IntPtr.Zero );
    }


    /// <summary>
    /// Processes all words objects on the page for search.
    /// </summary>
    /// <remarks>
    /// Call this method first to acquire a word list information on the page, 
    /// then call the <see cref="GetWord(ImGearPDFContextFlags,System.Int32)"/> method to select each word 
    /// from the list and pass it to a final search function. 
    /// Use the <see cref="ReleaseWordList"/> method to release the word list when you are done.
    /// </remarks>
    /// 
    /// <param name="pageNumber">The zero-relative page number of the page that contains the word list 
    /// for search.</param>
    /// <seealso cref="GetWord(ImGearPDFContextFlags,System.Int32)"/>
    /// <seealso cref="ReleaseWordList"/>
    /// <returns>Total number of words on the page.</returns>
    public Int32 AcquireWordList( Int32 pageNumber )
    {
      // If acquisition fails, 0 is returned after the error handler runs.
      Int32 count = 0;
      try
      {
        count = CPDWordFinder_AcquireWordList( this.az, pageNumber );
      }
      catch( Exception ex )
      {
        this.OnGearException(ex);
      }
      return count;
    }

    /// <summary>
    /// Releases acquired word list. 
    /// </summary>
    /// <remarks>
    /// Call this method when you are done searching a page that you acquired with
    /// the <see cref="AcquireWordList"/> method.
    /// </remarks>
    /// <param name="pageNumber">The zero-relative page number of the page that contains the word list 
    /// for search.</param>
    /// <seealso cref="AcquireWordList"/>
    public void ReleaseWordList( Int32 pageNumber )
    {
      try
      {
        CPDWordFinder_ReleaseWordList( this.az, pageNumber );
      }
      catch( Exception ex )
      {
        this.OnGearException(ex);
      }
    }

    /// <summary>
    /// Selects each word from a word object's word list for searching. 
    /// </summary>
    /// <remarks>
    /// Call this method to select each word from the word list and pass it to 
    /// a final search function. 
    /// The <see cref="ImGearPDFWord"/> provides all necessary 
    /// methods to obtain the word string from the acquired word list.
    /// </remarks>
    /// <param name="options">Specifies word search processing options. Combine the specified
    /// options using a bitwise-OR.</param>
    /// <param name="index">Specifies the index of the word. You can obtain the toal number 
    /// of words on a page by calling the <see cref="AcquireWordList"/> method.</param>
    /// <returns>Next <see cref="ImGearPDFWord"/> object.</returns>
    /// <seealso cref="AcquireWordList"/>
    /// <seealso cref="ImGearPDFWord"/>
    public ImGearPDFWord GetWord( ImGearPDFContextFlags options, Int32 index )
    {
      ImGearPDFWord word = null;

      try
      {
        IntPtr wordPtr = CPDWordFinder_GetWord( this.az, options, index );
        // A zero pointer from the native side yields null rather than an exception.
        if( wordPtr != System.IntPtr.Zero )
        {
          // The word is told whether this finder was made by the UCS variant so it reads text in
          // the right encoding.
          word = new ImGearPDFWord( wordPtr, unicode );
        }
      }
      catch( Exception ex )
      {
        this.OnGearException(ex);
      }

      return word;
    } 
    #endregion

    #region Internal and Private members

    /// <summary>
    /// Creates a unicode word finder.
    /// </summary>
    /// <param name="document">PDF Document object for which we create WordFinder</param>
    /// <param name="algorithmVersion">Version of wordfinder algorithm</param>
    /// <param name="options">Search options.</param>
    /// <param name="reserved">Reserved.</param>
    private ImGearPDFWordFinder( ImGearPDFDocument document,
                                 ImGearPDFWordFinderVersion algorithmVersion,
                                 ImGearPDFContextFlags options,
                                 IntPtr reserved )
    {
      try
      {
        this.az = CPDDoc_CreateWordFinderUCS( document.PDFDoc.az,
                                              algorithmVersion,
                                              options,
                                              reserved );
        // Set only after the native call returns, so a failed creation leaves the finder
        // non-unicode.
        unicode = true;
      }
      catch( Exception ex )
      {
        this.OnGearException(ex);
      }
    }

    internal override void ReleaseHandle( )
    {
      // The native finder is freed with the delete that matches its create.
      CPDWordFinder_Delete( this.az );
    }

    bool unicode;

    #endregion
  }//ImGearPDFWordFinder  
}//ImageGear.Formats.PDF namespace
