/*
 * Implements a PDF file-format filter. It registers its identity and default control parameters,
 * and HO copies them into a RenderSettings object that the detect, count, load and save methods
 * cast back and read. Loading opens the file through DBD.IH and wraps the result in an
 * ImGearPDFPage or ImGearPDFDocument. Saving chooses an output handle (an existing PDF or vector
 * file, or a new empty one), fills an input handle from the source, and merges pages according to
 * the saving mode. It can then run preflight optimization before IK writes the result. Metadata
 * reads and writes go through ImGearFileFormats.LoadDocument instead.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.PDF;
using System;

namespace A
{
/////////////////////////////////////////////////////////////////////////////
// Performs native rendering of a pdf onto image
// ==========================================================================
internal class RenderBasicDraw : XZ
{
// -----------------  typedefs  --------------

//ImageGear format isn't defined here 
// so switch values to internal to find this decoder 
const ImGearFormats ImGearFormatPlaceHolder = (ImGearFormats)13;
/// <summary>
/// These casts pick enum entries that have no named member here. FO and GO use
/// VectorFormatPlaceHolder to look up the vector filter's save parameters.
/// </summary>
const ImGearFormats VectorFormatPlaceHolder = (ImGearFormats)15;
/// <summary>
/// Compared with the result of ImGearPDF.U in BO, FO and GO, and used to tag loaded pages and
/// metadata trees.
/// </summary>
const ImGearMetadataFormats PdfMetadataFormat = (ImGearMetadataFormats)13;
/// <summary>
/// When the target matches this in FO or GO, it is opened with DBD.KH using the vector filter's
/// scale, configuration and override settings.
/// </summary>
const ImGearMetadataFormats VectorMetadataFormat = (ImGearMetadataFormats)15;
/// <summary>
/// ZN uses this when it saves the document back out.
/// </summary>
const ImGearSavingFormats PdfSavingFormat = (ImGearSavingFormats)13;

#region Overridden IImGearFormat Interface Implementation
////////////////////////////////////////////////////////////////////////////
// initialization
//--------------------------------------------------------------------------
private RenderBasicDraw()
    : base()
    {
    // The constructor is private, so instances come only from IMB. The format identity is set
    // first, then the parameter defaults that HO later reads back.
    InitializeFormat();
    InitializeDefaultParameters();
    }
////////////////////////////////////////////////////////////////////////////



// -----------------  Operators  --------------
public static IImGearFormat IMB()
{
    // Each call constructs a new instance, which runs both initializers.
    return new RenderBasicDraw();
}

////////////////////////////////////////////////////////////////////////////
// initializes the structures
//--------------------------------------------------------------------------
void InitializeFormat()
    {
    A    = ImGearFormatPlaceHolder;
    B      = "PDF";
    C= "PDF Files (*.PDF;*.X)|*.PDF;*.X";
    D   = "This format was made by Examplesoft for the purpose of rendering some document to a image";
    F = "ImGearPDFSettings";
    }
////////////////////////////////////////////////////////////////////////////
// sets the default values for the parameters of this format
//--------------------------------------------------------------------------
void InitializeDefaultParameters()
    {
    // HO reads each name registered here back with a direct cast, so each default's boxed type
    // must stay in step with that cast. For example, XRESOLUTION is stored as int 0 and read as
    // (int).
    G.B( new ImGearControlParameter( "CHARENCODE",
        ImGearPDFTextEncoding.NONE ) );
    G.B( new ImGearControlParameter( "TRANSPARENCY",
        false ) );
    G.B( new ImGearControlParameter( "XRESOLUTION",
        0 ) );
    G.B( new ImGearControlParameter( "YRESOLUTION",
        0 ) );
    // WIDTH, HEIGHT and MAXCACHEITEMS all default to ImGearPDF.L, stored as int.
    G.B( new ImGearControlParameter( "WIDTH",
        (int)ImGearPDF.L ) );
    G.B( new ImGearControlParameter( "HEIGHT",
        (int)ImGearPDF.L ) );
    // The default combines FULL with COLLECT_GARBAGE. HO copies it to saveFlags, and FO and GO
    // pass that value to IK.
    G.B( new ImGearControlParameter( "PDFSAVEFLAGS",
        ImGearPDFSaveFlags.FULL |
        ImGearPDFSaveFlags.COLLECT_GARBAGE ) );
    G.B( new ImGearControlParameter( "STARTPAGENUMBER",
        (int)ImGearPDF.O ) );
    G.B( new ImGearControlParameter( "ENDPAGENUMBER",
        (int)ImGearPDF.O ) );
    G.B( new ImGearControlParameter( "RENDERFLAGS",
        (int)ImGearPDF.N ) );
    G.B( new ImGearControlParameter( "IG_SAVE_VECTOR_PAGE_TIMEOUT",
        (int)ImGearPDF.P) );
    // Empty by default. HO copies it to tempDirectory, which every DBD.IH call in this class
    // receives.
    G.B( new ImGearControlParameter( "PDFTEMPDIRECTORY",
        "" ) );
    G.B(new ImGearControlParameter("PDFSMOOTHFLAGS",
        ImGearPDFSmoothFlags.SMOOTH_PATH | ImGearPDFSmoothFlags.SMOOTH_IMAGE));
    G.B( new ImGearControlParameter( "COMPRESSION",
        ImGearCompressions.NONE ) );
    G.B( new ImGearControlParameter( "DISABLEALLCACHEOPTIMIZATIONS",
        false) );
	// BACKGROUNDCOLOR and BACKGROUNDTOLERANCE both default to 0 and reach IK as its second and
	// third arguments.
	G.B(new ImGearControlParameter("BACKGROUNDCOLOR",
        0));
    G.B(new ImGearControlParameter("BACKGROUNDTOLERANCE",
        0));
    G.B(new ImGearControlParameter("MAXCACHEITEMS",
        (int)ImGearPDF.L));
    // Stored as int 1; HO casts it to ImGearPDFPageDrawMode.
    G.B(new ImGearControlParameter("PAGEDRAWMODE",
        1));
    }
#endregion

////////////////////////////////////////////////////////////////////////////
// gets the current parameter values as settings
//--------------------------------------------------------------------------
public override TZ HO()
    {
    // Takes a snapshot: every field gets a value type or a string reference, so later parameter
    // changes do not alter a RenderSettings already handed out. Every method here that takes
    // prSettings casts it to this private nested type, so it must be an object produced by this
    // class; any other TZ subtype throws InvalidCastException at that cast.
    RenderBasicDraw.RenderSettings lp = new RenderBasicDraw.RenderSettings();
    lp.textEncoding  = (ImGearPDFTextEncoding)G.GetByName("CHARENCODE").Value;
    lp.transparency         = (Boolean)G.GetByName("TRANSPARENCY").Value;
    lp.xResolution   = (int)G.GetByName("XRESOLUTION").Value;
    lp.yResolution   = (int)G.GetByName("YRESOLUTION").Value;
    lp.width         = (int)G.GetByName("WIDTH").Value;
    lp.height        = (int)G.GetByName("HEIGHT").Value;
    lp.saveFlags          = (ImGearPDFSaveFlags)G.GetByName("PDFSAVEFLAGS").Value;
    lp.startPageNumber    = (int)G.GetByName("STARTPAGENUMBER").Value;
    lp.endPageNumber      = (int)G.GetByName("ENDPAGENUMBER").Value;
    lp.renderFlags          = (int)G.GetByName("RENDERFLAGS").Value;
    lp.pageTimeout    = (int)G.GetByName("IG_SAVE_VECTOR_PAGE_TIMEOUT").Value;
    lp.tempDirectory     = (String)G.GetByName("PDFTEMPDIRECTORY").Value;
    lp.smoothFlags     = (ImGearPDFSmoothFlags)G.GetByName("PDFSMOOTHFLAGS").Value;
    lp.compression          = (ImGearCompressions)G.GetByName("COMPRESSION").Value;
    lp.disableAllCacheOptimizations = (Boolean)G.GetByName("DISABLEALLCACHEOPTIMIZATIONS").Value;
    lp.backgroundColor = (int)G.GetByName("BACKGROUNDCOLOR").Value;
    lp.backgroundTolerance = (int)G.GetByName("BACKGROUNDTOLERANCE").Value;
    lp.maxCacheItems = (int)G.GetByName("MAXCACHEITEMS").Value;
    lp.pageDrawMode = (ImGearPDFPageDrawMode)G.GetByName("PAGEDRAWMODE").Value;
	return lp;
    }
////////////////////////////////////////////////////////////////////////////


////////////////////////////////////////////////////////////////////////////
//	the procedure checks is the given class if a pdf file or not
// return value    
//	Boolean	result, if is the file a pdf file (for this component)
//--------------------------------------------------------------------------
public override Boolean BO( KF rFile )
    { 
    bool  result = false;

    // Returns true only when ImGearPDF.U reports PdfMetadataFormat. A vector-format file, which
    // the save paths can reuse, is not claimed here.
    if ( ImGearPDF.U(rFile) == PdfMetadataFormat )
        {
        result = true;
        }

    return result;
    }
////////////////////////////////////////////////////////////////////////////
// gets the number of pages in the given pdf file
// return value    
//	int     number of pages
//--------------------------------------------------------------------------
public override int ON(KF rFile, TZ prSettings) 
    {
    //test file
    DBD   pdf   = null;
    // Only tempDirectory is used from the settings.
    RenderBasicDraw.RenderSettings lp    = (RenderBasicDraw.RenderSettings )prSettings;
    int count   = 0;

    pdf = DBD.IH( rFile, lp.tempDirectory );
    // The page count is read from AH before the handle is disposed.
    count = pdf.AH;

    pdf.Dispose();

    return count;
    }
////////////////////////////////////////////////////////////////////////////
// loads a page of an pdf file and creates an ImageGear.RasterPage from it
// return value 
//	ImageGear.RasterPage	the created ImageGear.RasterPage itself
//--------------------------------------------------------------------------
public override ImGearRasterPage DO(KF rFile, int pageNumber, CN flags, TZ prSettings) 
    {
    return null;
    }
////////////////////////////////////////////////////////////////////////////
// loads a page of an pdf file and creates an ImageGear.Page from it
// return values
//	ImageGear.Page	the created ImageGear.Page itself
//--------------------------------------------------------------------------
public override ImGearPage CO(KF rFile, int pageNumber, CN flags, TZ prSettings) 
    {
    DBD    hPDFInput	= null;
    RenderBasicDraw.RenderSettings lp		= (RenderBasicDraw.RenderSettings )prSettings;
    ImGearPDFPage      temp		= null;

    // Opens the whole file and builds the page wrapper from DJ's result for pageNumber. It tags
    // the page with PdfMetadataFormat and only then disposes the opened handle.
    hPDFInput = DBD.IH( rFile, lp.tempDirectory );

    temp = new ImGearPDFPage( hPDFInput.DJ( pageNumber ), PdfMetadataFormat );

    hPDFInput.Dispose();

    return temp;
    }
////////////////////////////////////////////////////////////////////////////
// converts the given ImageGear.Page to an pdf file
//--------------------------------------------------------------------------
public override void FO(ImGearPage rSrcPage, KF rFile, int pageNumber, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions options, TZ prSettings )
    {
    ImGearLicense.E( true );

    // AUTO is replaced with NONE, so GJ never receives AUTO.
    if ( compression == ImGearCompressions.AUTO )
        compression = ImGearCompressions.NONE;

    RenderBasicDraw.RenderSettings lp = (RenderBasicDraw.RenderSettings )prSettings;
    DBD   hPDFOutput    = null;

    int fx,
        fy;
    String configurationFile;
    bool override_criticals; 
    // Only non-overwrite modes try to reuse the target. An existing PDF is opened with DBD.IH and
    // a vector-format file with DBD.KH. Any other detected format leaves hPDFOutput null, so
    // DBD.EE supplies an empty handle, exactly as in OVERWRITE mode.
    if ( mode != ImGearSavingModes.OVERWRITE )
        {
        switch ( ImGearPDF.U(rFile) )
            {
            case PdfMetadataFormat:
                hPDFOutput = DBD.IH( rFile, lp.tempDirectory );
                break;
            case VectorMetadataFormat:
                // The scale factors, configuration file and override flag come from the vector
                // filter's own parameters, not from RenderSettings.
                fx = ( int )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_SCALE_FACTOR_X" ).Value;
                fy = ( int )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_SCALE_FACTOR_Y" ).Value;
                configurationFile = ( string )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_VECTOR_CONFIGURATION_FILE" ).Value;
                override_criticals = ( bool )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_VECTOR_OVERRIDE_CRITICALS" ).Value;

                hPDFOutput = DBD.KH( rFile, fx, fy, configurationFile, override_criticals );
                break;
            }
        }

    if ( hPDFOutput == null )
        hPDFOutput = DBD.EE();

    DBD   hPDFInput = null;
    int   startPage = 0;
    // True means hPDFInput was created in this method and must be disposed at the end. False marks
    // a handle taken from the source page, which is not disposed here.
    bool  pageObject = true;
    // There are four source cases. An ImGearPDFPage lends its document handle and page index. A
    // vector page is rejected with BadDocument. Any other page is converted into a new handle
    // through GJ. A null page yields an empty handle.
    if ( rSrcPage is ImGearPDFPage )
        {
        hPDFInput = ((ImGearPDFPage)rSrcPage).GC.KO;
        // startPage becomes that page's index in its own document, so the merge below copies just
        // that one page.
        startPage = ((ImGearPDFPage)rSrcPage).GC.JO;
        pageObject = false;
        }
    else if ( rSrcPage is ImGearVectorPage )
        {
        ImGearException.ThrowError( ImGearErrorCodes.BadDocument );
        }
    else if ( rSrcPage != null )
        {
        hPDFInput  = DBD.EE();

        // get the override color settings
        ImGearColorSpaceIDs forceColorspace = ImGearColorSpaceIDs.Undefined;
        if ( options != null )
            forceColorspace = options.ForceColorspace;

        ImGearPage page = ImGearLicense.F( rSrcPage );

        // GJ receives index 0, the caller's compression, the text, transparency and resolution
        // settings, and the forced colour space. The colour space stays Undefined when options is
        // null.
        hPDFInput.GJ( 0, page, compression, lp.textEncoding,
            lp.transparency, lp.xResolution, lp.yResolution, forceColorspace );
        }
    else
        hPDFInput = DBD.EE();

    // Maps the saving mode to TJ's target argument: -1 for OVERWRITE, -2 for APPEND, and
    // pageNumber for INSERT. REPLACE calls VJ at pageNumber instead. Each call moves a count of 1
    // starting at startPage. Any unlisted mode skips the merge and still saves.
    switch ( mode )
        {
        case ImGearSavingModes.OVERWRITE:
            hPDFOutput.TJ( -1, hPDFInput, startPage, 1, 0 );
            break;
        case ImGearSavingModes.APPEND:
            hPDFOutput.TJ( -2, hPDFInput, startPage, 1, 0 );
            break;
        case ImGearSavingModes.INSERT:
            hPDFOutput.TJ( pageNumber, hPDFInput, startPage, 1, 0 );
            break;
        case ImGearSavingModes.REPLACE:
            hPDFOutput.VJ( pageNumber, hPDFInput, startPage, 1, true );
            break;
        }

    // Preflight runs only for ImGearPDFSaveOptions whose PreflightOptions is set. The output
    // handle is wrapped as a document opened with CN.READ, and P(null) is called once per page
    // reported by AH. The document is then passed to PreflightOptimize, all before IK writes the
    // output.
    if ( IsPreflightEnabled( options ) == true )
    {
        ImGearPDFDocument optimizedDoc = new ImGearPDFDocument( hPDFOutput, CN.READ );

        ImGearPDFDocumentPageArray page_array = (ImGearPDFDocumentPageArray)(optimizedDoc.Pages);
        // For a three-page output the loop runs with i = 0, 1 and 2, so P(null) is called three
        // times.
        for ( int i = 0; i < hPDFOutput.AH; i++ )
        {
            page_array.P( null );
        }

        //optimize the pdf document
        bool preflightResult = PreflightOptimize( optimizedDoc, options );
    }

#pragma warning disable 0219
    // Called on the target with 0L and 0 after all merging and preflight work, just before IK.
    long lDATA = rFile.SB( 0L, 0 );
#pragma warning restore 0219

    // Writes the output using the save flags, background colour and tolerance from the settings
    // snapshot.
    hPDFOutput.IK( lp.saveFlags, lp.backgroundColor, lp.backgroundTolerance, rFile );  

    // Only a handle created in this method is disposed. A handle taken from an ImGearPDFPage is
    // left to that page.
    if ( pageObject != false )
        hPDFInput.Dispose();

    hPDFOutput.Dispose();
    }
////////////////////////////////////////////////////////////////////////////
// loads the infoheader of a pdf file
// return values
//	ImageGear.Metadata    
//--------------------------------------------------------------------------
public override ImGearMetadataHead XN( KF rFile, ImGearLoadOptions options )
    {
    ImGearMetadataHead metadata = new ImGearMetadataHead();

    // Loads through the general format registry rather than DBD. If the result is not an
    // ImGearPDFDocument, an empty ImGearMetadataHead is returned. For a PDF, the document's
    // Metadata object is captured before the document is disposed.
    ImGearDocument document = ImGearFileFormats.LoadDocument( rFile.OB, 0, 0 );
    if ( document is ImGearPDFDocument )
        {
        ImGearPDFDocument pdfDocument = document as ImGearPDFDocument;
        metadata = pdfDocument.Metadata;
        pdfDocument.Dispose();
        }

    return metadata;
    }
////////////////////////////////////////////////////////////////////////////
// loads the infoheader of a pdf.pdf file
// return values
//--------------------------------------------------------------------------
public override ImGearMetadataHead YN(KF rFile, int pageNumber, ImGearLoadOptions options )
    {
    ImGearMetadataHead metadata = new ImGearMetadataHead();
    // Does not read the file: whatever pageNumber is, the result is a new head holding one tree
    // node tagged with PdfMetadataFormat.
    metadata.Child = new ImGearMetadataTree( PdfMetadataFormat, (int)PdfMetadataFormat );

    return metadata;
    }
////////////////////////////////////////////////////////////////////////////
// writes the infoheader of a pdf file
//--------------------------------------------------------------------------
public override void ZN(KF rSrcFile, KF rDstFile, ImGearMetadataHead metadata )
    {
    // The source is loaded, given the metadata through JB, and saved to rDstFile in OVERWRITE
    // mode. A source that does not load as a PDF document writes nothing.
    ImGearDocument document = ImGearFileFormats.LoadDocument( rSrcFile.OB, 0, -1 );
    if ( document is ImGearPDFDocument )
        {
        ImGearPDFDocument pdfDocument = document as ImGearPDFDocument;
        pdfDocument.JB( metadata );
        pdfDocument.Save( rDstFile.OB, PdfSavingFormat, 0, 0, -1, ImGearSavingModes.OVERWRITE);
        pdfDocument.Dispose();
        }
    }
////////////////////////////////////////////////////////////////////////////
// loads the given pages of a pdf file as ImageGear.Document
//--------------------------------------------------------------------------
public override ImGearDocument EO(KF rFile, int startPage, int endPage, CN flags, TZ prSettings) 
    {
    RenderBasicDraw.RenderSettings lp = (RenderBasicDraw.RenderSettings )prSettings;
    ImGearPDFDocument doc   = null;

    // load the given file as ImageGear.Document
    DBD   hPDFInput    = DBD.IH( rFile, lp.tempDirectory );

    doc = new ImGearPDFDocument( hPDFInput, flags );

    // calculates the real number of the start page
    int tempStartPage   = 0;
    // Clamps startPage into 0..AH-1. With 10 pages, -3 becomes 0 and 12 becomes 9. With 0 pages,
    // any non-negative start becomes -1.
    if ( startPage < 0 )
        tempStartPage = 0;
    else if ( startPage >= hPDFInput.AH )
        tempStartPage = ( hPDFInput.AH - 1 );
    else 
        tempStartPage   = startPage;

    // calculates the real number of the end page
    int tempEndPage   = 0;
    // endPage is used as a page count, not an index. It is capped at the pages left after the
    // start, and a negative value takes all of them. With 10 pages and a start of 4, an endPage of
    // 20 or -1 gives 6, while 3 stays 3 and covers pages 4 to 6.
    if ( endPage < 0 || endPage > ( hPDFInput.AH - tempStartPage ) )
        tempEndPage = ( hPDFInput.AH - tempStartPage );
    else
        tempEndPage   = endPage;

    // load the given pages of this Document
    for ( int i = tempStartPage; i < ( tempStartPage + tempEndPage ); i++ ) 
        {
        // P(null) is called once per page in the clamped range, and the page array is fetched and
        // cast again on each pass.
        ImGearPDFDocumentPageArray array = (ImGearPDFDocumentPageArray)doc.Pages;
        array.P(null);
        }

    // EB and DB keep the clamped start and count. GO reads them back so that saving this document
    // copies exactly this range.
    doc.EB    = tempStartPage;
    doc.DB    = tempEndPage;

    return doc;
    }
////////////////////////////////////////////////////////////////////////////
// converts the given ImageGear.Document to an pdf file
//--------------------------------------------------------------------------
public override void GO(ImGearDocument doc, KF rFile, int first, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions options, TZ prSettings) 
    {
    ImGearLicense.E( true );

    if ( compression == ImGearCompressions.AUTO )
        compression = ImGearCompressions.NONE;

    // Under preflight, JPEG and JPEG_B are rejected with BadParameter before any handle is opened.
    if ( IsPreflightEnabled( options ) == true )
        {
        //check the compression for downsampling images
        if ( compression == ImGearCompressions.JPEG || compression == ImGearCompressions.JPEG_B )
            ImGearException.ThrowError( ImGearErrorCodes.BadParameter, "IMG_ERR_INVALID_COMPRESSION_PDFDOWNSAMPLE" );
        }

    RenderBasicDraw.RenderSettings lp = (RenderBasicDraw.RenderSettings )prSettings;
    DBD   hPDFOutput    = null;

    int fx,
        fy;
    String configurationFile;
    bool override_criticals; 
    // Chooses the target the same way as FO: an existing PDF or vector file is reused except in
    // OVERWRITE mode, and otherwise an empty handle is used.
    if ( mode != ImGearSavingModes.OVERWRITE )
        {
        switch ( ImGearPDF.U(rFile) )
            {
            case PdfMetadataFormat:
                hPDFOutput = DBD.IH( rFile, lp.tempDirectory );
                break;
            case VectorMetadataFormat:
                fx = ( int )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_SCALE_FACTOR_X" ).Value;
                fy = ( int )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_SCALE_FACTOR_Y" ).Value;
                configurationFile = ( string )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_VECTOR_CONFIGURATION_FILE" ).Value;
                override_criticals = ( bool )ImGearFileFormats.Filters.Get( VectorFormatPlaceHolder ).Parameters.GetByName( "IG_SAVE_VECTOR_OVERRIDE_CRITICALS" ).Value;

                hPDFOutput = DBD.KH( rFile, fx, fy, configurationFile, override_criticals );
                break;
            }
        }

    if ( hPDFOutput == null )
        hPDFOutput = DBD.EE();

    DBD   hPDFInput = null;
    bool  pageObject = true;
    // An ImGearPDFDocument lends its existing handle, which is not disposed later. Any other
    // document has its pages converted into a new handle.
    if ( doc is ImGearPDFDocument )
        {
        hPDFInput = ((ImGearPDFDocument)doc).CB;
        pageObject = false;
        }
    else if ( doc != null )
        {
        hPDFInput  = DBD.EE();

        // get the override color settings
        ImGearColorSpaceIDs forceColorspace = ImGearColorSpaceIDs.Undefined;
        if ( options != null )
            forceColorspace = options.ForceColorspace;

        // Load the Document as ImageGear.Page and then call LoadFromPage to load the page as ImGearPDFPage
        for ( int i = doc.Pages.Count; i > 0; i-- ) 
            {
            // for each page, get the locked raster
            ImGearPage page = ImGearLicense.F( doc.Pages[i - 1] );

            // Pages are visited from last to first, and each one goes to GJ with index 0. For
            // three pages the order is Pages[2], Pages[1], Pages[0].
            hPDFInput.GJ( 0, page, compression, lp.textEncoding,
                lp.transparency, lp.xResolution, lp.yResolution, forceColorspace );
            }
        }
    else
        hPDFInput =  DBD.EE();

    // A converted document is copied from 0 using its page count. A PDF document uses the start
    // and count that EO stored in EB and DB.
    int startPage = 0;
    int endPage   = doc.Pages.Count;

    if ( doc is ImGearPDFDocument )
        {
        startPage   = ((ImGearPDFDocument)doc).EB;
        endPage     = ((ImGearPDFDocument)doc).DB;
        }

    // Uses the same target mapping as FO (-1, -2, first, or VJ at first), but passes endPage in
    // the count position where FO passes 1.
    switch ( mode )
        {
        case ImGearSavingModes.OVERWRITE:
            hPDFOutput.TJ( -1, hPDFInput, startPage, endPage, 0 );
            break;
        case ImGearSavingModes.APPEND:
            hPDFOutput.TJ( -2, hPDFInput, startPage, endPage, 0 );
            break;
        case ImGearSavingModes.INSERT:
            hPDFOutput.TJ( first, hPDFInput, startPage, endPage, 0 );
            break;
        case ImGearSavingModes.REPLACE:
            hPDFOutput.VJ( first, hPDFInput, startPage, endPage, true );
            break;
        }

    // check if the given document holds metadata
    if ( doc is ImGearPDFDocument )
        {
        // get the first child node of root node
        ImGearMetadataTree tree = null;

        // Only PDF documents carry metadata across. The root's child, or that child's first child
        // when it has any, is serialized by UWB.GB and handed to NJ as UTF-8 text.
        if ( doc.Metadata != null )
            tree = (ImGearMetadataTree)( doc.Metadata.Child );

        // Descends one level only when the root's child has children; otherwise the child itself
        // is serialized.
        if ( tree != null && tree.Children != null )
            {
            if ( tree.Children.Count > 0 )
                tree = (ImGearMetadataTree)( tree.Children[ 0 ] );
            }

        // Starts empty, so a missing tree still gives NJ an empty string.
        byte[] rawData = new byte[ 0 ];
        if ( tree != null )
            rawData = UWB.GB( tree );

        // transfer metadata to the pdf output document
        String metadataString = System.Text.Encoding.UTF8.GetString( rawData );
        hPDFOutput.NJ( metadataString );
        }

    // Runs after the metadata transfer and before IK, on the same output handle as in FO.
    if ( IsPreflightEnabled( options ) == true )
        {
        ImGearPDFDocument optimizedDoc = new ImGearPDFDocument( hPDFOutput, CN.READ );

        ImGearPDFDocumentPageArray page_array = (ImGearPDFDocumentPageArray)(optimizedDoc.Pages);
        for ( int i = 0; i < hPDFOutput.AH; i++ )
            {
            page_array.P( null );
            }

        //optimize the pdf document
        bool preflightResult = PreflightOptimize( optimizedDoc, options );
        }

#pragma warning disable 0219
	long lDATA = rFile.SB( 0L, 0 );
#pragma warning restore 0219

    // Follows FO's ending: write through IK, dispose the input only if it was created here, then
    // dispose the output.
    hPDFOutput.IK( lp.saveFlags, lp.backgroundColor, lp.backgroundTolerance, rFile );  

    if ( pageObject != false )
        hPDFInput.Dispose();

    hPDFOutput.Dispose();
    }
////////////////////////////////////////////////////////////////////////////
public override Boolean UN(ImGearPage rDstPage, ImGearCompressions compression, ImGearSaveOptions options)
    {
    // Delegates entirely to ImGearPDF.W.
    return ImGearPDF.W(rDstPage, compression, options);
    }
////////////////////////////////////////////////////////////////////////////
// checks if the optimization via ImGearPDFPreflight is enabled
//--------------------------------------------------------------------------
private bool IsPreflightEnabled(ImGearSaveOptions saveOptions)
    {
    // All three conditions must hold: options is not null, it is an ImGearPDFSaveOptions, and its
    // PreflightOptions is set. A plain ImGearSaveOptions always gives false.
    if ( saveOptions != null )
        {
        if ( saveOptions is ImGearPDFSaveOptions )
            {
            ImGearPDFSaveOptions pdfSaveOptions = saveOptions as ImGearPDFSaveOptions;
            if ( pdfSaveOptions.PreflightOptions != null )
                return true;
            }
        }
    return false;
    }
////////////////////////////////////////////////////////////////////////////
// gets the conversion options for ImGearPDFPreflight
//--------------------------------------------------------------------------
private ImGearPDFPreflightConvertOptions GetPreflightConvertOptions(ImGearSaveOptions saveOptions)
    {
    // Checks IsPreflightEnabled first, so the cast below runs only on an ImGearPDFSaveOptions with
    // options present.
    if ( IsPreflightEnabled( saveOptions ) == true )
        return ( saveOptions as ImGearPDFSaveOptions ).PreflightOptions;
    else
        return null;
    }
////////////////////////////////////////////////////////////////////////////
// optimize the already saved pdf document using ImGearPDFPreflight
//--------------------------------------------------------------------------
private bool PreflightOptimize(ImGearPDFDocument document, ImGearSaveOptions options)
    {
    ImGearPDFPreflightConvertOptions preflightConvertOptions = GetPreflightConvertOptions(options);
    // With no preflight options this returns true without touching the document. Otherwise it
    // returns true only when the report status is OperationSucceeded.
    if ( preflightConvertOptions != null )
        {
        ImGearPDFPreflight preflight = new ImGearPDFPreflight(document);

            ImGearPDFPreflightReport report = preflight.Convert(preflightConvertOptions);

        if ( report.Status != ImGearPDFPreflightStatus.OperationSucceeded )
            {
            return false;
            }
        return true;
        }
    else
        return true;
    }

////////////////////////////////////////////////////////////////////////////
// definies one special filter with all important settings for rendering pdf
//--------------------------------------------------------------------------
private class RenderSettings : TZ
{
/// <summary>
/// Each field mirrors one registered parameter, and only HO assigns them.
/// </summary>
public ImGearPDFTextEncoding textEncoding;
public bool transparency;
public int xResolution;
public int yResolution;
public int width;
public int height;
public ImGearPDFSaveFlags saveFlags;
public int startPageNumber;
public int endPageNumber;
public int renderFlags;
public int pageTimeout;
/// <summary>
/// Passed to every DBD.IH call in this class.
/// </summary>
public String tempDirectory;
public ImGearPDFSmoothFlags smoothFlags;
public ImGearCompressions compression;
public bool disableAllCacheOptimizations;
/// <summary>
/// backgroundColor and backgroundTolerance go to IK on every save.
/// </summary>
public int backgroundColor;
public int backgroundTolerance;
public int maxCacheItems;
public ImGearPDFPageDrawMode pageDrawMode;
}
////////////////////////////////////////////////////////////////////////////
}
}
