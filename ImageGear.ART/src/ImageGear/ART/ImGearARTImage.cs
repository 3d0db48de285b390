using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;

using ImageGear.Core;
using ImageGear.Vector;
using ImageGear.Formats;
using ImageGear.Display;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// Annotation containing a bitmap image.
    /// </summary>
    public class ImGearARTImage : ImGearARTMark
    {
        /// <summary>
        /// Created lazily by the Page setter and replaced only by a non-null page; it stays null
        /// until a page has been assigned, and every display setter below skips it while null.
        /// </summary>
        private ImGearPageDisplay _PgDisplay;

        //-----------------------------------------------------------------
        internal override ImGearARTSelectionType	SelectionType	{ get{ return ImGearARTSelectionType.RECTANGLE;	} }
        /// <summary>
        /// Selection for an image mark is its rectangle, so the selection data is the same value
        /// Bounds returns.
        /// </summary>
        internal override Object				    SelectionData	{ get{ return Bounds;                           } }

		/// <summary>
		/// This is the X part of the Image bounds. This is the X coordinate of the
		/// upper left hand corner of the image with respect to the page and the unbiased
		/// coordinate system at 100% scale.
		/// </summary>
		/// <value><c>int</c> value.</value>
		public int X
		{
			get { return _Data.Bounds.X; }
			set { _Data.Bounds.X = value; }
		}
		/// <summary>
		/// This is the Y part of the Image bounds. This is the Y coordinate of the
		/// upper left hand corner of the image with respect to the page and the unbiased
		/// coordinate system at 100% scale.
		/// </summary>
		/// <value><c>int</c> value.</value>
		public int Y
		{
			get { return _Data.Bounds.Y; }
			set { _Data.Bounds.Y = value; }
		}
		/// <summary>
		/// This is the Width part of the Image bounds. This is the width of the
		/// image with respect to the page and the unbiased
		/// coordinate system at 100% scale.
		/// </summary>
		/// <value><c>int</c> value.</value>
		public int Width
		{
			get { return _Data.Bounds.Width; }
			set { _Data.Bounds.Width = value; }
		}
		/// <summary>
		/// This is the Height part of the Image bounds. This is the height of the
		/// image with respect to the page and the unbiased coordinate 
        /// system at 100% scale.
		/// </summary>
		/// <value><c>int</c> value.</value>
		public int Height
		{
			get { return _Data.Bounds.Height; }
			set { _Data.Bounds.Height = value; }
		}

		/// <summary>
		/// The display property of the annotation.
		/// </summary>
		public override bool Visible
		{
            get { return _Data.Mark.Visible; }
            set { _Data.Mark.Visible = value; }
		}

		/// <summary>
		/// The type of annotation.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get { return (ImGearARTMarkType)_Data.Mark.Type; }
		}

		/// <summary>
		/// The boundary of the annotation. This is the boundary surrounding the annotation. It is a rectangle
		/// with respect to the page and the unbiased coordinate system at 100% scale.
		/// If you adjust the boundary with respect to the device, (7) coordinate system, be sure to convert back
		/// to this (5) coordinate system before setting this property.
		/// </summary>
		public override ImGearRectangle Bounds
		{
            get
            {
                // A new rectangle is built on each read, so changing the returned value does not
                // move the mark; use X, Y, Width, Height or Move instead.
                return new ImGearRectangle(X, Y, Width, Height);
            }
		}

		/// <summary>
        /// Page object for annotation.
		/// </summary>
		/// <value>ImGearPage Value</value>
		public ImGearPage Page
		{
			get
			{
                // No page has ever been assigned, so there is nothing to return.
                if (_PgDisplay == null)
                {
                    return null;
                }
				return _PgDisplay.Page;
			}
			set
			{
                // Assigning null is ignored and keeps the current page; it does not clear the
                // image.
                if (value == null)
                {
                    return;
                }

				// The first page creates the display object, and later pages reuse it so its
				// layout settings carry over.
				if (_PgDisplay == null)
				{
					_PgDisplay = new ImGearPageDisplay(value);
				}
				else
				{
					_PgDisplay.Page = value;
				}

				// The stored orientation, fit, alignment and aspect ratio are pushed into the
				// display, because values set before any page existed were only written to _Data.
				_PgDisplay.Orientation.Value = Orientation;
				_PgDisplay.Layout.FitMode = FitMode;
				_PgDisplay.Layout.Alignment.Horizontal = AlignmentH;
				_PgDisplay.Layout.Alignment.Vertical = AlignmentV;
				_PgDisplay.Layout.AspectRatio.Value = AspectRatio;
			}
		}
		/// <summary>
		/// The name of the file that contains the bitmap image data.
		/// </summary>
		/// <value>String Value</value>
		public string FileName
		{
			get {   return _Data.FileName;                      }
			set
			{
				// Null clears only the name; any page already loaded and any embedded data are
				// kept.
				if (value == null)
				{
                    _Data.FileName = null;
					return;
				}

                // always default to the value specified
                _Data.Data = null;
                _Data.FileName = value;

                // try to load the page. No exception if it fails.
                if (value != string.Empty)
                {
                    // Any failure to open or decode the file is swallowed; the name stays set and
                    // the previous page, if any, remains displayed.
                    try
                    {
                        using (var s = new FileStream(value, FileMode.Open, FileAccess.Read, FileShare.Read))
                        {
                            // An empty file is skipped rather than handed to the loader.
                            if (s.Length > 0)
                            {
                                Page = ImGearFileFormats.LoadPage(s, 0);
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
			}
		}
		/// <summary>
		/// The orientation to apply the bitmap page before displaying.
		/// </summary>
		public ImGearOrientationModes Orientation
		{
			get { return (ImGearOrientationModes)_Data.Orientation; }
			set
			{
				// The stored value is updated even with no display yet, so the Page setter can
				// apply it later.
				_Data.Orientation = (int)value;
                if (_PgDisplay == null)
                {
                    return;
                }
				_PgDisplay.Orientation.Value = value;
			}
		}
		/// <summary>
		/// Fit mode for annotation.
		/// </summary>
		/// <value>ImGearFitModes Value</value>
		public ImGearFitModes FitMode
		{
			get { return (ImGearFitModes)_Data.FitMode; }
			set
			{
				_Data.FitMode = (int)value;
                if (_PgDisplay == null)
                {
                    return;
                }
				_PgDisplay.Layout.FitMode = value;
			}
		}
		/// <summary>
		/// Horizontal alignment used when fitting annotation.
		/// </summary>
		/// <value>ImGearAlignmentHModes Value</value>
		public ImGearAlignmentHModes AlignmentH
		{
			get { return (ImGearAlignmentHModes)_Data.AlignmentH; }
			set
			{
				_Data.AlignmentH = (int)value;
                if (_PgDisplay == null)
                {
                    return;
                }
				_PgDisplay.Layout.Alignment.Horizontal = value;
			}
		}
		/// <summary>
		/// Vertical alignment used when fitting annotation.
		/// </summary>
		/// <value>ImGearAlignmentVModes Value</value>
		public ImGearAlignmentVModes AlignmentV
		{
			get { return (ImGearAlignmentVModes)_Data.AlignmentV; }
			set
			{
				_Data.AlignmentV = (int)value;
                if (_PgDisplay == null)
                {
                    return;
                }
				_PgDisplay.Layout.Alignment.Vertical = value;
			}
		}
		/// <summary>
		/// Aspect ratio used when fitting annotation.
		/// </summary>
		/// <remarks>
		/// A negative value for ratio causes image to be adjusted to fit in bounding rectangle without maintaining aspect ratio.
		/// </remarks>
		/// <value>Float Value</value>
		public double AspectRatio
		{
            get { return _Data.AspectRatio; }
			set
			{
                // Written to _Data first so it survives until a page creates the display.
                _Data.AspectRatio = value;
                if (_PgDisplay == null)
                {
                    return;
                }
				_PgDisplay.Layout.AspectRatio.Value = value;
			}
		}

		/// <summary>
		/// Compares names exactly, so a view whose name differs only in case counts as absent.
		/// </summary>
		private bool hasView(ImGearVectorData data, string text)
		{
			for (int i = 0; i < data.ViewCount; i++)
			{
				ImGearVectorView view = data.GetView(i);
				if (text == view.GetName())
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Expects at least 21 comma-separated fields: name, 16 matrix values, then R, G, B, A as
		/// bytes; fewer fields or unparsable numbers throw.
		/// </summary>
		private void setViewInfo(ImGearVectorData data, string strViewInfo, float  aspectRatio, int index)
		{
			// The view information holds the view name, 16 matrix values and the RGBA background color.
			string[] viewInfo = strViewInfo.Split(',');

			// If the view already exists, only restore its background color.
			if (hasView(data, viewInfo[0]))
			{
				// For an existing view only the colour is applied, and it goes to the view at
				// index, not necessarily the one whose name matched.
				var color = new ImGearVectorColor();
				color.m_r = byte.Parse(viewInfo[17]);
				color.m_g = byte.Parse(viewInfo[18]);
				color.m_b = byte.Parse(viewInfo[19]);
				color.m_a = byte.Parse(viewInfo[20]);
				data.GetView(index).SetBkGnd(color);
				return;
			}
			// No existing view is found, so create a copy of the first one, which defines minmax.
			if (data.ViewCount == 0)
			{
				// Without a root view there is nothing to copy content, look point or min-max
				// from, so the entry is dropped.
				return;
			}
			ImGearVectorView rootView     = data.GetView(0);
			ImGearVectorView newView      = data.CreateView();
			newView.SetName(viewInfo[0]);
			newView.Content = rootView.Content;
			newView.SetLookPoint(rootView.GetLookPoint());
			newView.LightingEnabled = rootView.LightingEnabled;

			// Go through all of the ImGearVectorLightSources
			for (int i = 0; i < 8; i++)
			{
				ImGearVectorLightSource rootLightSource = rootView.GetLightSource(i);
				ImGearVectorLightSource newLightSource = newView.GetLightSource(i);

				newLightSource.AmbientColor = rootLightSource.AmbientColor;
				newLightSource.CutoffAngle = rootLightSource.CutoffAngle;
				newLightSource.DiffuseColor = rootLightSource.DiffuseColor;
				newLightSource.Direction = rootLightSource.Direction;
				newLightSource.Enabled = rootLightSource.Enabled;
				newLightSource.Exponent = rootLightSource.Exponent;
				newLightSource.Position = rootLightSource.Position;
				newLightSource.SpecularColor = rootLightSource.SpecularColor;
				
				// Attenuation is read through ref arguments, so the locals need initial values
				// before the call.
				float constantAttenuation = 0.0f;
				float linearAttenuation = 0.0f;
				float quadraticAttenuation = 0.0f;
				rootLightSource.GetAttenuation(ref constantAttenuation, ref linearAttenuation, ref quadraticAttenuation);   
				newLightSource.SetAttenuation(constantAttenuation, linearAttenuation, quadraticAttenuation);
			}

			float[] MVSave = new float[16];
			for (int i = 0; i < 16; i++)
			{
				MVSave[i] = float.Parse(viewInfo[i+1]);
			}

			// Example: a root view with m_zmin of -50 gives a focus of -40; in the orthogonal case
			// it becomes -400.
			float focus = rootView.GetMinMax().m_zmin * 0.8f;
			// This is the same array as MVSave, not a copy, so scaling element 14 below also
			// changes the matrix passed to SetMatrix.
			float[] upperLeftMVSave = MVSave;

			// Check for orthogonal case
			if (isAspectRatio(upperLeftMVSave))
			{
				focus = focus * 10.0f;
				upperLeftMVSave[14] = upperLeftMVSave[14] * 10.0f;
			}

			// Set things correctly for new view.
			newView.SetMinMax(rootView.GetMinMax());
			newView.Focus = focus;
			newView.SetMatrix(MVSave);

			ImGearVectorColor clr=new ImGearVectorColor();
			clr.m_r = byte.Parse(viewInfo[17]);
			clr.m_g = byte.Parse(viewInfo[18]);
			clr.m_b = byte.Parse(viewInfo[19]);
			clr.m_a = byte.Parse(viewInfo[20]);
			newView.SetBkGnd(clr);
			// The root view also takes the colour, so the last restored entry sets the root
			// background.
			rootView.SetBkGnd(clr);
		}

		///
		///	<summary>
		///	Returns the background color of the active view of a vector page. </summary>
		///
		/// <returns>Color Value</returns>
		public int GetViewBkColor()
		{
			int viewColor = 0;
			
			// Only vector pages have views; any other page, or no page, returns 0.
			if (Page is ImGearVectorPage)
			{
				var page = Page as ImGearVectPage;

				ImGearVectorData data = page.VectorData;
				ImGearVectorView view = data.GetView(data.ActiveViewIndex);
				ImGearVectorColor color = view.GetBkGnd();
				// Packed as R, G, B, A from the high byte down. Example: r=255, g=128, b=0, a=255
				// gives 0xFF8000FF. An r of 128 or more overflows into the sign bit, so the result
				// is negative.
				viewColor =  (color.m_r << 24) + (color.m_g << 16) + (color.m_b << 8) + color.m_a;
			}

			return viewColor;
		}

		/// <summary>
		/// The field initializer runs before either constructor body, so a mark always has a data
		/// object even when built from a rectangle only.
		/// </summary>
		private ImageGear.ART.XML.ImGearARTImageXML _Data = ArtXmlConverter.CreateImageXml();

		internal ImGearARTImage(ImageGear.ART.XML.ImGearARTImageXML data)
			:base(ImGearARTMarkType.IMAGE)
		{
			_Data = ArtXmlConverter.CreateImageXml();
			// The caller's data object is kept itself, not copied, so later edits to the mark
			// change that object.
			_Data = data;

			bool success = false;
			global::App.Metadata.EndianStream buffer = null;

            // Embedded picture data takes priority; the file name is only used when there are no
            // bytes.
            if (_Data.Data != null)
            {
            	buffer = global::App.Metadata.EndianStream.OpenBytes(_Data.Data);
            	if (buffer.Length > 0)
            	{
            		success = true;
            	}
            }

		    if (success)
			{
                // When the vector filter is present, its AspectRatio parameter is set to the saved
                // ratio before loading, so the 3D page is loaded with that ratio.
                if (ImGearFileFormats.Filters.Contains(ImGearFormats.IG_IO_IGA))
                {
                    var vectorFilter = (global::Codecs.ImageFormatBase)ImGearFileFormats.Filters.Get(ImGearFormats.IG_IO_IGA);
                    ImGearControlParameter aspectRatio = vectorFilter.InternalParameters.GetByName("AspectRatio");
                    float initialRatio = (float)_Data.AspectRatio;
                    aspectRatio.Value = initialRatio;
                    Page = ImGearFileFormats.LoadPage(buffer.BaseIO, 0);

                    if (Page is ImGearVectorPage)
                    {
                        var page = Page as ImGearVectPage;
                        ImGearVectorData vectorData = page.VectorData;
                        // Loaded vector data is forced to 3D graphics before the views are
                        // rebuilt.
                        vectorData.GraphicsType = ImGearVectGraphics.DIRECT3D;
                        if (_Data.Mark.UserData != null)
                        {
                            // UserData is read here as semicolon-separated view entries, one per
                            // view, and is cleared afterwards so it is not treated as ordinary
                            // user data.
                            string[] viewInfo = _Data.Mark.UserData.Split(';');
                            for (int i = 0; i < viewInfo.Length; i++)
                            {
                                // Empty entries, such as one after a trailing semicolon, are
                                // skipped but still use up an index.
                                if (viewInfo[i] == "") continue;
                                setViewInfo(vectorData, viewInfo[i], initialRatio, i);
                            }
                        }
                        _Data.Mark.UserData = "";
                    }
                    // Once the ratio has been applied during loading it is reset to 1 both in the
                    // data and on the shared filter, so the filter does not affect later loads and
                    // the mark does not apply the ratio a second time.
                    _Data.AspectRatio = 1.0;
                    aspectRatio.Value = (float)_Data.AspectRatio;
                }
                else
                {
                    Page = ImGearFileFormats.LoadPage(buffer.BaseIO, 0);
                }
			}
			else
			{
               	if (_Data.FileName != null)
               	{
              		FileName = _Data.FileName;
               	}
			}

			// These setters reapply the stored values to the display that loading has just
			// created.
			Orientation     = (ImGearOrientationModes)_Data.Orientation;
			FitMode         = (ImGearFitModes)_Data.FitMode;
			AlignmentH      = (ImGearAlignmentHModes  )_Data.AlignmentH;
			AlignmentV      = (ImGearAlignmentVModes  )_Data.AlignmentV;
			AspectRatio     = _Data.AspectRatio;

        	// The buffer is disposed only after loading, because LoadPage reads from it.
        	if (buffer != null)
        	{
        		buffer.Dispose();
        	}
		}

		internal override void WriteRecord(MarkRecord xmlImage)
		{
			xmlImage.Bounds = ArtXmlConverter.RectangleFromXml(_Data.Bounds);

			var artOrient = new OrientationRecord();
			// Orientation modes map to record codes 1 to 8; any other mode leaves the record's
			// default orientation.
			switch(Orientation)
			{
				case ImGearOrientationModes.TOP_LEFT:
					artOrient.Orientation = 1;
					break;
				case ImGearOrientationModes.TOP_RIGHT:
					artOrient.Orientation = 2;
					break;
				case ImGearOrientationModes.BOTTOM_RIGHT:
					artOrient.Orientation = 3;
					break;
				case ImGearOrientationModes.BOTTOM_LEFT:
					artOrient.Orientation = 4;
					break;
				case ImGearOrientationModes.LEFT_TOP:
					artOrient.Orientation = 5;
					break;
				case ImGearOrientationModes.RIGHT_TOP:
					artOrient.Orientation = 6;
					break;
				case ImGearOrientationModes.RIGHT_BOTTOM: 
					artOrient.Orientation = 7;
					break;
				case ImGearOrientationModes.LEFT_BOTTOM:
					artOrient.Orientation = 8;
					break;
                default: break;
			}

			// Only a non-default ratio is written, as a fixed-point integer. Example: 1.5 becomes
			// 150000. Values below 0.00001, and negative ratios, do not survive the read back,
			// which keeps only positive values.
			if (AspectRatio != 1.0)
			{
				artOrient.Parameters[2] = (int)(AspectRatio * 100000.0);
			}

			artOrient.Parameters[0] = (int)FitMode;
			// Horizontal and vertical alignment share one integer, with vertical expected in the
			// low nibble and horizontal in the next nibble, which is how the reader splits them.
			artOrient.Parameters[1] = (int)AlignmentH + (int)AlignmentV;

			xmlImage.AddKeyValue("OiAnoDat", artOrient);

			// A non-empty file name is saved as a reference; otherwise the page itself is
			// embedded, even when Page is null.
			if ((FileName != null) && (FileName.Length > 0))
			{
				var arvFileFilename = new FileNameRecord();
               	arvFileFilename.StringValue = FileName;
				xmlImage.AddKeyValue("OiFilNam", arvFileFilename);
			}
			else
			{
				var artHbit = new PageRecord();
				artHbit.Page = Page;
				xmlImage.AddKeyValue("OiDIB\0\0\0", artHbit);
			}
		}

		internal ImGearARTImage(MarkRecord xmlImage)
			:base(ImGearARTMarkType.IMAGE)
		{
			// Initialize bounds
			_Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(xmlImage.Bounds);

			// Defaults used when the record has no orientation entry.
			var orient = ImGearOrientationModes.TOP_LEFT;
			double aspectRatio = 1.0;
			var fit = ImGearFitModes.ACTUAL_SIZE;
			var alignH = ImGearAlignmentHModes.LEFT;
			var alignV = ImGearAlignmentVModes.TOP;

			foreach (DataItem key in xmlImage.KeyedValues)
			{
				if (key.Value is OrientationRecord)
				{
					var artOrient = (OrientationRecord)key.Value;
					switch(artOrient.Orientation)
					{
						case 1:
							orient = ImGearOrientationModes.TOP_LEFT;
							break;
						case 2:
							orient = ImGearOrientationModes.TOP_RIGHT;
							break;
						case 3:
							orient = ImGearOrientationModes.BOTTOM_RIGHT;
							break;
						case 4:
							orient = ImGearOrientationModes.BOTTOM_LEFT;
							break;
						case 5:
							orient = ImGearOrientationModes.LEFT_TOP;
							break;
						case 6:
							orient = ImGearOrientationModes.RIGHT_TOP;
							break;
						case 7: 
							orient = ImGearOrientationModes.RIGHT_BOTTOM;
							break;
						case 8:
							orient = ImGearOrientationModes.LEFT_BOTTOM;
							break;
					}
					// Zero or negative means no ratio was stored, so the default of 1.0 is kept.
					if (artOrient.Parameters[2] > 0)
					{
						aspectRatio = (double)artOrient.Parameters[2] / 100000.0;
					}
					fit     =(ImGearFitModes)artOrient.Parameters[0];
					// Example: a packed value of 0x21 gives vertical 0x1 and horizontal 0x20.
					alignV  =(ImGearAlignmentVModes) (artOrient.Parameters[1] & 0x000f);
					alignH  =(ImGearAlignmentHModes) (artOrient.Parameters[1] & 0x00f0);
				}
                else if (key.Value is PageRecord)
				{
					var artHbit = (PageRecord)key.Value;
                    Page = artHbit.Page;
				}
                else if (key.Value is FileNameRecord)
				{
                    var arvFileFilename = (FileNameRecord)key.Value;
					_Data.FileName = arvFileFilename.StringValue;
				}
			}

			global::App.Metadata.EndianStream buffer = null;

            // Data is never filled by this constructor, so this branch only runs if it was set
            // elsewhere; normally the page comes from the record or from the file name.
            if (_Data.Data != null)
            {
            	buffer = global::App.Metadata.EndianStream.OpenBytes(_Data.Data);
            	try
				{
					Page = ImGearFileFormats.LoadPage(buffer.BaseIO, 0);
				}
				finally
				{
					if (buffer != null)
					{
						((IDisposable)buffer).Dispose();
					}
				}
            }
			else
			{
				if (_Data.FileName != null)
				{
					// Going through the setter loads the file, which replaces a page read from the
					// record when the file loads.
					FileName = _Data.FileName;
				}
			}

	        // Applied last so they reach the display created by any page loaded above.
	        Orientation     = orient;
            FitMode         = fit;
            AlignmentH      = alignH;
            AlignmentV      = alignV;
			AspectRatio     = aspectRatio;
        }

        /// <summary>
        /// Constructor for ImGearARTImage
        /// </summary>
        /// <param name="rect">Area annotation covers</param>
        public ImGearARTImage(IImGearRectangle rect)
            : base(ImGearARTMarkType.IMAGE)
        {
			_Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);

        }
        /// <summary>
        /// Constructor for ImGearARTImage
        /// </summary>
        /// <param name="rect">Area annotation covers</param>
        /// <param name="fileName">Name of the bitmap file</param>
        public ImGearARTImage(IImGearRectangle rect, String fileName)
            : base(ImGearARTMarkType.IMAGE)
        {
			_Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);

			// Loads the file at once; a missing or unreadable file leaves the mark with no page,
			// and it draws a placeholder.
			FileName = fileName;
		}
		/// <summary>
		/// Constructor for ImGearARTImage
		/// </summary>
		/// <param name="rect">Area annotation covers</param>
		/// <param name="page">Bitmap page object that will be saved with this annotation</param>    
		public ImGearARTImage(IImGearRectangle rect, ImGearPage page)
            : base(ImGearARTMarkType.IMAGE)
        {
			_Data.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            Page = page;
        }

#region Internal RunTime Methods

        internal ImageGear.ART.XML.ImGearARTImageXML GetXml()
        {
            // Returns the live data object, not a copy.
            return _Data;
        }

        internal override object GetState()
        {
            return GetXml();
        }

		/// <summary>
		/// Serialises the current page into _Data.Data, so the saved bytes match what is displayed.
		/// </summary>
		private void storePage()
		{
			// Keep Page and Data in sync when saving
			if (Page == null)
			{
				return;
			}

            using (var stream = global::App.Metadata.EndianStream.CreateTempStream())
            {
                // Vector pages are saved in the IGA format and raster pages as PackBits TIFF.
                if (Page is ImGearVectorPage)
                {
                    // Without the IGA filter nothing is written, so an empty byte array replaces
                    // the old data.
                    if (ImGearFileFormats.Filters.Contains(ImGearFormats.IG_IO_IGA))
                    {
                        ImGearFileFormats.SavePage(Page, stream.BaseIO, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.IG_IO_IGA);
                    }
                }
                else
                {
                    ImGearFileFormats.SavePage(Page, stream.BaseIO, 0, ImGearSavingModes.OVERWRITE, ImGearSavingFormats.TIF_PACKBITS);
                }
                _Data.Data = new byte[stream.Length];
                // Rewinds to the start, because saving leaves the position at the end.
                stream.Position = 0;
                stream.Read(_Data.Data, 0, (int)stream.Length);
            }
        }

		public override object Clone()
		{
    		var newObj = (ImGearARTImage)base.Clone();
            return newObj;
		}


		internal override void DrawMark(DrawContext view, Graphics g)
		{
			var devRect = new ImGearRectangle(Bounds);

			var deviceRect = view.Converter.ConvertMarkToDrawableRect(devRect);

			// A non-null Page implies the display exists, because the Page getter returns null
			// without it.
			if (Page != null)
			{
				_PgDisplay.Layout.DeviceRect.Left = deviceRect.Left;
				_PgDisplay.Layout.DeviceRect.Top = deviceRect.Top;
				_PgDisplay.Layout.DeviceRect.Right = deviceRect.Right;
				_PgDisplay.Layout.DeviceRect.Bottom = deviceRect.Bottom;

				_PgDisplay.Layout.ClipRect.Left = deviceRect.Left;
				_PgDisplay.Layout.ClipRect.Top = deviceRect.Top;
				_PgDisplay.Layout.ClipRect.Right = deviceRect.Right;
				_PgDisplay.Layout.ClipRect.Bottom = deviceRect.Bottom;

				_PgDisplay.Background.Mode = ImGearBackgroundModes.PATTERN;

				var oldOrient = _PgDisplay.Orientation.Value;

				// The view's orientation is combined with the mark's for this draw only and
				// restored afterwards, so the stored orientation is unchanged.
				_PgDisplay.Orientation.Value = ImGearOrientation.Combine(new ImGearOrientation(oldOrient), new ImGearOrientation(view.Converter.FinalOrientation)).Value;
				_PgDisplay.Draw(view.View, g);

				_PgDisplay.Orientation.Value = oldOrient;
			}
			else
			{
				var selFill = new HatchBrush(HatchStyle.DiagonalCross, Color.Red, Color.Transparent);
				g.FillRectangle(selFill, deviceRect);

				var orientation = ImGearOrientation.CombineModes(view.Converter.FinalOrientation, this.Orientation);
				var format = new StringFormat();
				format.Alignment = StringAlignment.Center;
				format.LineAlignment = StringAlignment.Center;
				float w, h;
				// For 90-degree orientations the placeholder is drawn unrotated with swapped
				// sides, then rotated into place.
				if(ImGearPageDisplay.IsDrawOrientationVertical(orientation.Value))
				{
					w = deviceRect.Height;
					h = deviceRect.Width;
				}
				else
				{
					w = deviceRect.Width;
					h = deviceRect.Height;
				}
				Color White = view.GetDrawColor(255, 255, 255);
				Color textColor = System.Drawing.Color.Black;
				// If the draw colour for white comes out black, red is used as the fill so it can
				// still be made transparent without erasing the text.
				if(textColor.ToArgb()==White.ToArgb()) 
					textColor = System.Drawing.Color.Red;
				var textFill = new SolidBrush(textColor);
				// A zero-sized device rectangle makes the Bitmap constructor throw.
				var image = new Bitmap((int)w, (int)h, g);

				var gr = Graphics.FromImage(image);
				gr.FillRectangle(textFill, 0, 0, w, h);

				var rect = new RectangleF(0, 0, w, h);
				gr.DrawString("No Image", new Font("Arial", 16), 
					new SolidBrush(Color.White), rect, format);
				
				var rotFlip = ImGearPageDisplay.ConvertOrientationToRotateFlipType(orientation.Value);

				image.RotateFlip(rotFlip);
				
				// Removing the fill colour leaves only the white "No Image" text over the red
				// hatch.
				image.MakeTransparent(textColor);
				g.DrawImage(image, deviceRect.Left, deviceRect.Top);
				gr.Dispose();
				image.Dispose();

			}
		}

		internal override void PaintSelectionLayer(IMarkRenderer drawHelper, MarkBase mark, CoordinateMapper mapper)
		{
			if (drawHelper != null)
			{
				// Passed by reference so the renderer may create or replace the display object.
				drawHelper.Draw(this, mark, mapper, ref _PgDisplay);
			}
		}

		internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint point, DrawContext view, bool findBest)
		{
			// The hit point is converted to mark coordinates and tested against the plain
			// rectangle; every point inside counts as on the mark.
			ImGearPoint devPoint = view.Converter.ConvertDrawableToMarkPoint(point);

			if (Bounds.Contains(devPoint))
			{
				return ImGearARTMarkHitTest.ONMARK;
			}

			return ImGearARTMarkHitTest.OUTSIDE;
		}

		internal override void ApplyMarkType(ImGearARTMarkType markType)
		{
			_Data.Mark.Type = (int)markType;
		}

		bool isAspectRatio(float[] rotM)
		{
			int cnt = 0;
			// Only the first 12 matrix entries are checked, leaving out the last row that holds
			// the translation.
			for (int i = 0; i < 12; i++)
			{
				float val = Math.Abs(rotM[i]);
				if (val >= 0.0001f)
				{
					// Any entry that is neither about 0 nor about ±1 rules the matrix out at once.
					if (Math.Abs(1.0f - val) < 0.0001f) cnt++;
					else return false;
				}
			}
			return cnt == 3;
		}

		/// <summary>
		/// Move an <see cref="ImGearARTMark"/> by offsetX and offsetY.
		/// </summary>
		/// <param name="offsetX">The offset along the X axis. Negative values move to the left and positive values move to the right.</param>
		/// <param name="offsetY">The offset along the Y axis. Negative values move up and positive values move down.</param>
		public override void Move(int offsetX, int offsetY)
		{
			X += offsetX;
			Y += offsetY;
		}

        internal override void BeginUpdate()
        {
            if (_Data != null)
            {
				// The page is written into _Data before the state is captured, so the captured
				// data includes the current picture.
				storePage();
				if (_Data.Mark != null)
				{
					_Data.Mark.UserData = UserDataToString();
				}
            }
        }

        internal override void EndUpdate()
        {
			// User data is cleared first, so empty stored text leaves the mark with none.
			userDataValue = null;
			if ((_Data != null) && (_Data.Mark != null) && (_Data.Mark.UserData != null) && (_Data.Mark.UserData.Length > 0))
			{
				StringToUserData(_Data.Mark.UserData);
			}
        }
#endregion


    } // class ImGearARTImage
} // namespace ImageGear.ART
