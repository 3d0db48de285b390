using System;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.JPG;

namespace ImageGear.Formats.Common
{
  
  //JPB class is the category for JPEG format
  internal class JPB : BAB
  {
    public JPB(){
      init_data();
      init_params();
    }
    
    public class GPB : YZ{
      public FVB.XUB OH;
      public long PH;
      public GPB(){}
      public void AM( KF A, JPB.HPB B ) {
        // The stream position at the header is kept in PH so that LO can return to it later.
        PH = A.PB;
        FVB reader = new FVB();
        FVB.RTB r = new FVB.RTB( B );
        OH = reader.V( A, r );
        base.WL = OH.M;
      }
      public override ImGearCompressions VL {
        get {
          return ImGearCompressions.Jpeg;
        }
      }
			} // class GPB
    
    public class HPB : TZ {
      /// <summary>
      /// Gets or sets the CompressQuality.
    /// </summary>
    /// <value>A value from 0 to 100 that presents the lossy jpeg image quality.</value>
      public int N;
      
      /// <summary>
      /// Specifies the decimation algorithm to use for chrominance components when subsampling in
      /// the forward and inverse DCT.
      /// </summary>
      public ImGearDecimationTypes O;
      
      /// <summary>
      /// Gets or sets the Progressive value. Specifies whether images are saved with the  jpeg progressive algorithm.
      /// </summary>
      public bool P;
      
      /// <summary>
      /// Gets or sets the Lossless value. Specifies whether images are saved with jpeg lossless algorithm.
      /// </summary>
      public bool Q;
      
      /// <summary>
      /// Gets or sets the Predictor value. Specifies the prediction algorithm to use when zero quality
      /// is specified for image (lossless).  This setting has effect only for lossless JPEG.
      /// </summary>
      public int R;
      
      /// <summary>
      /// Gets or sets the PointTransform value. Specifies the amount to point-transform
      /// the color values when zero quality is specified for image (lossless).
      /// </summary>
      public int S;
      
      /// <summary>
      /// Specifies whether to perform rounding in integer DCT algorithms.
      /// </summary>
      public bool T;
      
      /// <summary>
      /// Gets or sets the SQRT value. Specifies whether to use square root method for forward
      /// DCT descaling; if false, the method based on integer
      /// division is used.
      /// </summary>
      public bool U;
      
      /// <summary>
      /// Gets or sets the FastColorDecomp value. Specifies whether to use fast color decompression.
      /// </summary>
      public bool V;
      
      /// <summary>
      /// Specifies the color space used for four-component images.
      /// </summary>
      public ImGearQuadComponentColorSpace W;
    } // class HPB
    
    public override RM YO( ImGearRasterPage A, TZ B, ImGearCompressions C, ImGearSaveOptions D, bool E ) {
      HPB i = ( HPB )B;
      FVB.RTB arguments = new FVB.RTB();
      arguments.A = i.N;
      arguments.D = i.O;
      arguments.E = i.P;
      arguments.F = i.Q;
      arguments.B = i.R;
      arguments.C = i.S;
      arguments.G = i.T;
      arguments.H = i.U;
      arguments.I = i.V;
      arguments.J = i.W;
      // Here J carries the four-component color space into the encoder arguments.
      return FVB.KD( A, arguments, E, D );
    } //YO()
    
    private void init_data(){
      A = ImGearFormats.Jpeg;
      B = QYB.B (1);
      C = QYB.B (10);
      D = QYB.B (67);
      F = QYB.B (92);
    } //init_data()
    
    public enum FPB : int {
      A,
      B,
      C,
    } //FPB enum
    
    // All the names of parameters.
    private void init_params(){
      // Each default registered here is read back by name in HO. A name and its value type must
      // match the casts there, or HO throws.
      G.B( new ImGearControlParameter( QYB.B(113),(object)70));
      G.B( new ImGearControlParameter( QYB.B(128),(object)ImGearDecimationTypes.DCT_4x4));
      G.B( new ImGearControlParameter( QYB.B(157),(object)false));
      G.B( new ImGearControlParameter( QYB.B(190),(object)true));
      G.B( new ImGearControlParameter( QYB.B(239),(object)0));
      G.B( new ImGearControlParameter( QYB.B(256),(object)1));
      G.B( new ImGearControlParameter( QYB.B(275),(object)true));
      G.B( new ImGearControlParameter( QYB.B(306),(object)false));
      G.B( new ImGearControlParameter( QYB.B(337),(object)true));
      G.B( new ImGearControlParameter( QYB.B(380),(object)ImGearQuadComponentColorSpace.YCbCr ) );
    } //init_params()
    
    //WriteMetadataNodeToFile()
    /// <summary>
    /// Method writes specified metadata node to file.
    /// </summary>
    /// <param name="A">KF class. Output image source.</param>
    /// <param name="B">KF class. 'Source' image source.(normally isn't used)</param>
    /// <param name="C">ImGearMetadataHead. Metadata itself.</param>
    /// <param name="D">integer. Page index to save metadata</param>
    public override void AO( KF A, KF B, ImGearMetadataHead C, int D ) {
      // JPEG holds one page, so only page index 0 can take metadata.
      if( D > 0 ){
        ImGearException.ThrowError(ImGearErrorCodes.InvalidPage);
      } //if
      // The head, its first child and the child's tag must all be JPEG. Anything else is rejected
      // before the file is touched.
      if( C.Format != (ImGearMetadataFormats)ImGearFormats.Jpeg ){
        ImGearException.ThrowError(
          ImGearErrorCodes.IncorrectMetadata,
          QYB.B(427));
      } //if
      
      //check for the C node is JPEG
      if( C.Child == null || !( C.Child is ImGearMetadataTree) ) {
        ImGearException.ThrowError( ImGearErrorCodes.IncorrectMetadata,
          QYB.B(518));
      } //if
      if( (C.Child.Format != (ImGearMetadataFormats)ImGearFormats.Jpeg) || C.Child.Tag != (int)ImGearFormats.Jpeg ){
        ImGearException.ThrowError(ImGearErrorCodes.IncorrectMetadata, QYB.B(427));
      } //if
      
      // Both stream positions are saved first so that writing the metadata leaves them as they
      // were for the caller.
      long SourcePointer = A.PB;
      long SaveSourcePointer = B.PB;
      
      // The output is rewound to the same position before and after FVB.U, so the write starts
      // where the caller left it and the caller sees it unchanged afterwards.
      A.PB = SourcePointer;
      FVB.U( A, B, C );
      A.PB = SourcePointer;
      
      B.PB = SaveSourcePointer;
    } //WriteMetadataNodeToFile()
    
    /// <summary>
    /// Category method. Creates an ImGearRasterPage from the YZ page header, with its metadata,
    /// resolution and color profile.
    /// </summary>
    /// <param name="A">YZ const class</param>
    /// <returns>New created (from YZ parameter) ImGearRasterPage const  class instance.</returns>
    public override ImGearRasterPage MO( YZ A ) {
      GPB data = ( GPB )A;
      FVB.XUB h = data.OH;
      ImGearRasterPage img = null;
      
      if( h.A == null )
        ImGearException.ThrowError(ImGearErrorCodes.ReadFile, QYB.B(587));
      
      ImGearColorSpace cs;
      int[] pal = null;
      FVB.XTB bmp = h.A;
      
      bmp.XC( h );
      cs = bmp.YC;
      // Every palette slot gets the same value bmp.D, and the number of slots is bmp.G.
      pal = new int[bmp.G];
      for( int i = 0; i < bmp.G; i++ )
        pal[i] = bmp.D;
      
      img = new ImGearRasterPage( bmp.F, bmp.E, cs, pal, false );
      
      if( data.WL != null )
        img.Metadata.Child = data.WL;
      
      // Resolution starts as unknown with 0/1 and NO_ABS, so a file with neither resolution source
      // still gets a valid value.
      img.DIB.ImageResolution = new ImGearResolution(0,1,0,1,ImGearResolutionUnits.NO_ABS);
      if( h.G != null )
        img.DIB.ImageResolution = XQB.LBB( h.G.FC.A, ImGearResolutionUnits.NO_ABS );
      // The F header is used only when the G path left the resolution unknown. Its unit code 1
      // means inches, 2 means centimeters, and any other value means no absolute unit.
      if( img.DIB.ImageResolution.XNumerator == 0 && img.DIB.ImageResolution.YNumerator == 0 &&
        img.DIB.ImageResolution.Units == ImGearResolutionUnits.NO_ABS && h.F != null )
      {
        ImGearResolutionUnits tmp_units = 
          h.F.JB == 1
          ? ImGearResolutionUnits.INCHES
          : h.F.JB == 2
            ? ImGearResolutionUnits.CENTIMETERS
            : ImGearResolutionUnits.NO_ABS;
        // A zero or negative density on either axis is treated as unknown instead of being stored.
        if( h.F.KB <= 0 || h.F.LB <= 0 ){
          img.DIB.ImageResolution = new ImGearResolution( 0, 1, 0, 1, ImGearResolutionUnits.NO_ABS );
        } else {
          // Each density is stored as a fraction over 1, so 72 becomes 72/1.
          img.DIB.ImageResolution = new ImGearResolution( (int)h.F.KB, 1, (int)h.F.LB, 1, tmp_units );
        }
      } //if
      
      //ColorProfile (ICC profile) handling
      byte[] profile = ReadColorProfile( data.WL );
      if( profile != null ) {
        // A profile that fails to parse only raises a warning. The image still loads, just without
        // a color profile.
        try {
          img.ColorProfile = new ImGearColorProfile( profile );
        } catch ( Exception e ) {
          ImGearWarning.D(ImGearErrorCodes.ColorProfileMismatch, e.Message );
        } //catch
      } //if
      
      return img;
    } //MO()
    
    public struct IPB {
      public int A;
      public int B;
    } //IPB struct
    
    //The function returns the node index of the first unused entry in the array
    //and marks that entry as used.
    private int TakeNextPartIndex( ref IPB[] A ) {
      int result = -1;
      // Starting at int.MaxValue lets the first unused entry always qualify, whatever its part
      // number.
      int num2 = int.MaxValue;
      
      for( int i = 0; i < A.Length; i++ ) {
        // Takes the first entry still unused whose part number is no higher than any earlier pick,
        // then stops. Entries marked -1 are skipped, so calling this once per entry hands back
        // every index once and then returns -1.
        if( ( A[i].A > -1 ) && ( num2 >= A[i].B ) ) {
          num2 = A[i].B;
          result = A[i].A;
          // Marking the entry with -1 is what keeps the next call from returning the same node
          // index again.
          A[i].A = -1;
          break;
        } //if
      } //for
      return result;
    } //TakeNextPartIndex()
    
    // This function checks if the first two color profile parts start with identical data.
    private bool ArePartsDuplicated( ImGearMetadataTree A, int[] B) {
      // Only the first 20 bytes of the two parts are compared. Parts shorter than that are never
      // treated as duplicates.
      int num = 20;
      bool result = false;
      // With fewer than two parts nothing can repeat, so the result stays false.
      if( B.Length > 1) {
        ImGearMetadataNode data = A.Children[B[0]];
        
        ImGearMetadataLeaf leaf = (( ImGearMetadataTree ) data).Children.LookUpLeaf((int)ImGearJPEGTagIDs.Data);
        byte[] dataFirst = ( byte[] )leaf.Data;
        data = A.Children[B[1]];
        leaf = (( ImGearMetadataTree ) data).Children.LookUpLeaf( (int)ImGearJPEGTagIDs.Data );
        byte[] dataSecond = ( byte[] )leaf.Data;
        
        // A missing or short data leaf means no duplicate is reported, so the parts are still
        // joined.
        if( dataFirst == null || dataSecond == null || dataFirst.Length < num || dataSecond.Length < num ) {
          return false;
        }
        
        result = true;
        for( int i = 0; i < num; i++ ) {
          if( dataFirst[i] != dataSecond[i] ) {
            result = false;
            break;
          }
        }
      }
      return result;
    } //ArePartsDuplicated()
    
    //The function collects the ICC color profile parts (APP2) from Metadata and returns them joined.
    //If no profile data is found returns null.
    private byte[] ReadColorProfile( ImGearMetadataTree A ) {
      IPB[] baseArray = null;
      byte[] result = null;
      
      // Run the loop for all metadata items
      foreach( object objChild in A.Children ) {
        ImGearMetadataNode itemNode = (ImGearMetadataNode)objChild;
        
        // If the item is metadata tree of an APP2 marker
        if( itemNode is ImGearMetadataTree && itemNode.Tag == 0xFFE2 ) {
          var idLeaf = ((ImGearMetadataTree) itemNode).Children.L( (Enum)ImGearJPEGTagIDs.EnclosedPartNumber );

          // Each part is stored with its part number and its position in the children list, so it
          // can be found again after the order is settled.
          AddPartEntry( ref baseArray, ( byte )idLeaf.Data, A.Children.IndexOf( itemNode ) );
        }  //if
      } //foreach
      // With no APP2 parts the array stays null and null is returned, so the caller does not set a
      // color profile.
      if( baseArray != null ) {
        int[] tmpIndices = new int[baseArray.Length];
        for( int i = 0; i < tmpIndices.Length; i++ ) {
          // The indices come back in the order TakeNextPartIndex gives them, and the parts are
          // joined in that order.
          tmpIndices[i] = TakeNextPartIndex( ref baseArray );
        }
        // If the first two parts start with the same bytes, nothing is joined. The method warns
        // and returns null.
        if( ArePartsDuplicated( A, tmpIndices ) == false ) {
          for( int i = 0; i < tmpIndices.Length; i++ ) {
            ImGearMetadataNode itemNode = A.Children[tmpIndices[i]];
            ImGearMetadataLeaf dataLeaf = ( ( ImGearMetadataTree ) itemNode ).Children.LookUpLeaf( (int)ImGearJPEGTagIDs.Data );
            byte[] data = ( byte[] )dataLeaf.Data;
            int num3 = data.Length;
            if( result != null ) {
              // The buffer grows by each part's length. For example, parts of 100 and 60 bytes
              // give a 160-byte result, and the second part is copied in at offset 100.
              result = (byte[])DAB.K( result, result.Length + num3 );
            } else {
              result = new byte[num3];
            }
            // The copy goes to the end of the buffer, right after the bytes already joined.
            Array.Copy( data, 0, result, result.Length - num3, num3 );
          } //for
        } else {
          ImGearWarning.D(ImGearErrorCodes.ColorProfileMismatch, QYB.B(640));
        } //else
      } //if
      return result;
    } //ReadColorProfile()
    
    //The function is used by function ReadColorProfile to fill the array IPB[] with correct values.
    private void AddPartEntry( ref IPB[] A, byte B, int C ) {
      if( A == null ) {
        A = new IPB[1];
        A[0].B = B;
        A[0].A = C;
      } else {
        // The array grows by one for each part, and all earlier entries are copied over before the
        // new one is written to the last slot.
        IPB[] tmp = new IPB[A.Length + 1];
        int i;
        
        for( i = 0; i < A.Length; i++ ) {
          tmp[i].A = A[i].A;
          tmp[i].B = A[i].B;
        } //for
        A = ( IPB[] )tmp.Clone();
        A[A.Length - 1].B = B;
        A[A.Length - 1].A = C;
      } //else
    } //AddPartEntry()
    
    //RecognizeFormat()
    /// <summary>
    /// The RecognizeFormat() method is used  to recognize image format is specific for provided stream.
    /// </summary>
    /// <param name="A">KF const  class. Input image source.</param>
    /// <returns>True if input image source has known JPEG FMT format.</returns>
    public override bool BO( KF A ) {
      // At least two bytes must be readable. The file is recognized as JPEG only if it starts with
      // the 0xFFD8 marker.
      if ( !A.RB(2) )
        return false;
      // FC is set to 1 before the 16-bit read, so the byte order of that read depends on it.
      A.FC = (UL)1;
      ushort tmp = (ushort)A.HC();
      
      if( tmp == 0xFFD8)
        return true;
    return false;
    } //BO()
    
    /// <summary>
    /// Category method. Can load thumbnails or animation pages, using low level decompression functions of codecs.
    /// Returns the YZ const  class created from KF.
    /// </summary>
    /// <param name="A">KF const  class. Input image source to load YZ from.</param>
    /// <param name="B">The animation/thumbnail page to load YZ from, 1 for thumbnail.</param>
    /// <param name="C">If true, metadata will be read.</param>
    /// <param name="D">The TZ const  class instance.</param>
    /// <returns>The YZ const  class created from KF source with specified
    /// parameters.</returns>
    public override YZ JO( KF A, int B, bool C, TZ D ) {
      GPB page = new GPB();
      page.AM( A, ( HPB )D );
      return page;
    } //JO()
    
    public YZ VZ( KF A, int B ){
      GPB page = new GPB();
      // The header is read with a new HPB holding field defaults, not the registered default
      // parameters.
      TZ D = new HPB();
      page.AM( A, ( HPB )D );
      return page;
    } //VZ()
    
    //DefaultParameters()
/// <summary>
/// Category method that initializes all properties of TZ const class created from default properties.
/// </summary>
/// <returns>TZ const class with all properties are initialized in default state.</returns>
///
    public override TZ HO() {
      HPB parameter = new HPB();
      
      // Get parameters from structure
      parameter.N = (int)(G.GetByName(QYB.B(113)).Value);
      parameter.O = ( ImGearDecimationTypes )( G.GetByName(QYB.B(128)).Value );
      parameter.P = (bool)(G.GetByName(QYB.B(157)).Value);
      parameter.Q = (bool)(G.GetByName(QYB.B(190)).Value);
      parameter.R = (int)(G.GetByName(QYB.B(239)).Value);
      parameter.S = (int)(G.GetByName(QYB.B(256)).Value);
      parameter.T = (bool)(G.GetByName(QYB.B(275)).Value);
      parameter.U = (bool)(G.GetByName(QYB.B(306)).Value);
      parameter.V = (bool)(G.GetByName(QYB.B(337)).Value);
      parameter.W = ( ImGearQuadComponentColorSpace )( G.GetByName(QYB.B(380)).Value );
      return parameter;
    } //HO()
    
    //GetPagesCount()
/// <summary>
/// Returns count of available pages in the image source.
/// </summary>
/// <param name="A">The KF const class with input image source.</param>
/// <param name="B">The TZ that needs to decode image and get pages count. Mustn't be null.</param>
/// <returns>Count of pages that can be decoded and encoded from KF const class source
/// with YZ const TZ.</returns>
    public override int ON( KF A, TZ B ) {
      // A JPEG source is always reported as one page.
      return 1;
    }   //ON()
    
    /// <summary>
    /// Category method. Saves the ImGearRasterPage to the KF image source with the specified
    /// compression and encoder arguments.
    /// </summary>
    /// <param name="A">The original ImGearRasterPage  class.</param>
    /// <param name="B">The KF  where ImGearRasterPage should be saved to.</param>
    /// <param name="C">The animation/thumbnail page to be saved, 0 for the highest quality image.</param>
    /// <param name="D">The compression ID to use while saving.</param>
    /// <param name="E">Saving image mode, whether image is for animation, thumbnail or
    /// it is normal image.</param>
    /// <param name="F">Additional save options, mainly for vendor formats.</param>
    /// <param name="G">Format dependant encoder arguments.</param>
    public override void WO(ImGearRasterPage A, KF B, int C, ImGearCompressions D, ImGearSavingModes E, ImGearSaveOptions F, TZ G) {
      HPB parameters = ( HPB )G;
      FVB.RTB arguments = new FVB.RTB();
      
      arguments.A = parameters.N;
      arguments.D = parameters.O;
      arguments.E = parameters.P;
      arguments.F = parameters.Q;
      arguments.B = parameters.R;
      arguments.C = parameters.S;
      arguments.G = parameters.T;
      arguments.H = parameters.U;
      arguments.I = parameters.V;
      arguments.J = parameters.W;
      
      FVB.JD( A, B, F, arguments );
    } //WO()
    
    //CO()
/// <summary>
/// The ImRead version of ImGearFormatCategory method. Loads the page header and, when requested,
/// the image data and metadata.
/// </summary>
/// <param name="A">KF const  class. Input image source to load ImGearRasterPage class from.</param>
/// <param name="B">Animation/thumbnail page to load, 0 for the image.</param>
/// <param name="C">Load mode flags.</param>
/// <param name="D">TZ const  derived class. Loading parameters.</param>
/// <returns>The loaded ImGearRasterPage class.</returns>
/// <seealso cref="ImGearRasterPage">ImGearRasterPage class.</seealso>
///
    public override ImGearPage CO(KF A, int B, CN C, TZ D) {
      ImGearRasterPage page;
      // In memory mode the header is read without metadata, the pixels are decoded into the
      // allocated image, and the metadata is attached only when the B flag asks for it.
      if( 0 != (C & CN.A) ){
        
        // if Memory mode
        YZ compressedPage = JO( A, B, false, D );
        page = MO( compressedPage );
        // The palette and the image buffer must be set up before LO decodes the pixels into them.
        page.DIB.Palette = compressedPage.YL;
        page.DIB.AllocateImage();
        LO( page, A, compressedPage );
        
        if( 0 != ( C & CN.B ) && page.Metadata != null ){
          page.Metadata.Child = compressedPage.WL;
        } //if
      } else {   // if loading mode
        // In loading mode only the header and metadata are read and no pixels are decoded.
        YZ v =JO(A, B, true, D);
        page = MO( v );
      } //else
      return page;
    } //CO()
    
/// <summary>
/// Category method. Internal method, decodes the image data of the YZ const class into the
/// ImGearRasterPage  class.
/// </summary>
/// <param name="A">ImGearRasterPage  class. Where to load YZ const  class to.</param>
/// <param name="B">KF const  class. Image stream to load YZ from.</param>
/// <param name="C">YZ const  class. Encoded (compressed) page to load into ImGearRasterPage.</param>
    public override void LO( ImGearRasterPage A, KF B, YZ C) {
      GPB a = ( GPB )C;
      EI bmp = (EI)A.DIB;
      // The stream is moved back to the header position saved in AM before decoding, because other
      // reads may have moved it since.
      B.SB( a.PH, DZ.A );
      FVB.AB( bmp, B, a.OH );
      // WL is refreshed from the decoded header, so the metadata reflects what the decode read.
      a.WL = a.OH.M;
    } //LO()
    
/// <summary>
/// This method loads the thumbnail page information from the image source.
/// </summary>
/// <param name="A">KF const  class. Input image source to load YZ from.</param>
/// <param name="B">The animation/thumbnail page to load YZ from, 1 for thumbnail.</param>
/// <param name="C">If true, metadata will be read.</param>
/// <param name="D">The TZ const  class instance.</param>
/// <returns>The ZZ const class created from YZ with specified parameters.</returns>
    public override ZZ RO( KF A, int B, bool C, TZ D) {
      ZZ result = null;
      
      GPB page = new GPB();
      
      page.AM( A, ( HPB )D );
      
      // A header that could not be read is reported as a memory allocation error.
      if( page.OH == null ) {
        ImGearException.ThrowError( ImGearErrorCodes.MemoryAllocation );
      } //if
      FVB.XUB h = page.OH;
      
      if( h.G!=null ) {
        if( h.G.FC == null ) {
          ImGearException.ThrowError( ImGearErrorCodes.MemoryAllocation );
        } //if
        
        // Try to load thumbnail
        result = h.G.FC.M( A );
        if( result != null ) {
          // Found thumbnail
          return result;
        } //if
      } //if
      
      // Try real thumbnail load
      if( h.F!=null && h.F.NB!=0 && h.F.NB!=0)
      {
        FVB.JUB.IUB thumbnailPage = new FVB.JUB.IUB();
        new FVB.RTB();
        
        // The thumbnail page shares the header object already read, so nothing is read again here.
        thumbnailPage.OH = page.OH;
        
        return thumbnailPage;
      }
      
      // Unable to Load...
      return (ZZ)null;
    } //RO()
    
    /// <summary>
    /// Method, which converts input ZZ in new ImGearRasterPage.
    /// </summary>
    /// <param name="A">ZZ. Input page to convert.</param>
    /// <returns>Converted image.</returns>
    public override ImGearRasterPage TO(ZZ A) {
      // Only the two thumbnail page types handled here can be converted. Any other page type gives
      // null.
      if ( A is YPB.XPB)
        return YPB.N ((YPB.XPB)A);
      
      if ( A is FVB.JUB.IUB)
        return FVB.JUB.ND((FVB.JUB.IUB)A);
      return null;
    } //TO()
    
    /// <summary>
    /// Method, which saves input ZZ in image source KF.
    /// </summary>
    /// <param name="A">ImGearRasterPage. Input image to save.</param>
    /// <param name="B">KF. Output image source.</param>
    /// <param name="C">ZZ. Additional information(for example metadata).</param>
    public override void SO(ImGearRasterPage A, KF B, ZZ C) {
      // Each thumbnail type is written by its own routine. Other types are ignored.
      if ( C is YPB.XPB )
        YPB.O( A, B, (YPB.XPB)C );
      
      if( C is FVB.JUB.IUB ) {
        FVB.JUB.MD( A, B, (FVB.JUB.IUB)C );
      } //if
    } //SO()
  } //JPB class
} //namespace
