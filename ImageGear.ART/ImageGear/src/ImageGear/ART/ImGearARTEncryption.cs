namespace ImageGear.ART
{
	using System;
	using System.Drawing;

	using App.Annotations;
	using ImageGear.ART.XML;
	using ImageGear.Core;
	using ImageGear.Display;
	using ImageGear.Formats;
	using ImageGear.Processing;

	/// <summary>
	/// Encryption mark.
	/// </summary>
	public class ImGearARTEncryption : ImGearARTMark
	{
		private EncryptionState markData;
		private ImGearARTEncryptionXML xmlMark = XmlConverter.CreateEncryptionXml();

		/// <summary>
		/// Encryption mark constructor.
		/// </summary>
		/// <param name="xmlEncryption">XML description of the mark</param>
		internal ImGearARTEncryption(ImGearARTEncryptionXML xmlEncryption) : base(ImGearARTMarkType.ENCRYPTION)
		{
			xmlMark = xmlEncryption;
		}
		/// <summary>
		/// Encryption mark constructor.
		/// </summary>
		/// <param name="record">record to read the mark from</param>
		internal ImGearARTEncryption(MarkRecord record) : base(ImGearARTMarkType.ENCRYPTION)
		{
			xmlMark.Bounds = XmlConverter.ToXmlRectangle(record.Bounds);
			foreach(ShapeEntry category in record.Entries)
			{
				if(category.Filter is EncryptionRecord)
				{
					EncryptionRecord att = (EncryptionRecord)(category.Filter);

					xmlMark.Data.Password = att.Password;
					xmlMark.Data.Method = att.Method;
					if(record.Page != null)
						markData = new EncryptionState(record.Page, new ImGearROIRectangle(X, Y, Width, Height), Password);
				}
			}
		}
		/// <summary>
		/// Create encryption mark
		/// </summary>
		/// <param name="rect">bounding rectangle</param>
		/// <param name="password">password to encrypt page area</param>
		public ImGearARTEncryption(IImGearRectangle rect, String password) : base(ImGearARTMarkType.ENCRYPTION)
		{
			xmlMark.Bounds = XmlConverter.ToXmlRectangle(rect);
			xmlMark.Data = XmlConverter.CreateEncryptionData();
			Password = password;
		}
		/// <summary>
		/// Get selection type.
		/// </summary>
		public override ImGearARTSelectionType SelectionType
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return ImGearARTSelectionType.Rectangle;
			}
		}
		/// <summary>
		/// Indicates if encryption has been applied to page.
		/// </summary>
		public bool Applied
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return markData != null;
			}
		}
		/// <summary>
		/// Get/set X of mark
		/// </summary>
		public int X
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlMark.Bounds.X;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Move);
				if (xmlMark.Bounds.X != value)
				{
					xmlMark.Bounds.X = value;
					OnPropertyChanged("X");
				}
			}
		}
		/// <summary>
		/// Get/set Y of mark
		/// </summary>
		public int Y
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlMark.Bounds.Y;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Move);
				if (xmlMark.Bounds.Y != value)
				{
					xmlMark.Bounds.Y = value;
					OnPropertyChanged("Y");
				}
			}
		}
		/// <summary>
		/// Get/set width of mark
		/// </summary>
		public int Width
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlMark.Bounds.Width;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Resize);
				if (xmlMark.Bounds.Width != value)
				{
					xmlMark.Bounds.Width = value;
					OnPropertyChanged("Width");
				}
			}
		}
		/// <summary>
		/// Get/set height of mark
		/// </summary>
		public int Height
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlMark.Bounds.Height;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Resize);
				if (xmlMark.Bounds.Height != value)
				{
					xmlMark.Bounds.Height = value;
					OnPropertyChanged("Height");
				}
			}
		}
		/// <summary>
		/// Get/set mark visibility.
		/// </summary>
		public override bool Visible
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return xmlMark.Mark.Visible;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);
				if (xmlMark.Mark.Visible != value)
				{
					xmlMark.Mark.Visible = value;
					OnPropertyChanged("Visible");
				}
			}
		}
		/// <summary>
		/// Get the type of this mark.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return (ImGearARTMarkType)(xmlMark.Mark.Type);
			}
		}

		/// <summary>
		/// Get mark bounds.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);
				return new ImGearRectangle(X, Y, Width, Height);
			}
		}

		/// <summary>
		/// Get/set the encryption password. 
		/// </summary>
		/// <ndoc>only</ndoc>
		public string Password
		{
			get
			{
				CheckAccessRights(ImGearARTAccessRights.View);

				String password = "";
				if (xmlMark.Data.Password != null)
				{
					password = System.Text.Encoding.ASCII.GetString(xmlMark.Data.Password);
					password = password.Trim("\0".ToCharArray());
				}
				
				 return password;
			}
			set
			{
				CheckAccessRights(ImGearARTAccessRights.Edit);

				if (value == null)
					ImGearException.ThrowError(ImGearErrorCodes.IG_ERR_INTERNAL_ERROR, "Null string not value password");

				byte[] password = System.Text.Encoding.ASCII.GetBytes(value);

				if (xmlMark.Data.Password != password)
				{
					xmlMark.Data.Password = password;
					OnPropertyChanged("Password");
				}
			}
		}

		/// <summary>
		/// Save mark to record.
		/// </summary>
		/// <param name="record">record to save mark to.</param>
		internal override void SaveTo(MarkRecord record)
		{
			record.Bounds = XmlConverter.ToXmlBounds(xmlMark.Bounds);

            EncryptionRecord att = new EncryptionRecord();
            att.Password = xmlMark.Data.Password;
            att.Method = xmlMark.Data.Method;

            record.AddEntry("USERDATA", att);
		}

		/// <summary>
		/// Get the XML version of the encryption mark.
		/// </summary>
		internal ImGearARTEncryptionXML GetXml()
		{
			return xmlMark;
		}

		/// <summary>
		/// Copy of mark's XML
		/// </summary>
		internal override object GetXmlObject()
		{
			return GetXml();
		}

        /// <summary>
        /// Encrypt the page area covered by this marker.
        /// </summary>
        /// <param name="page">page to encrypt</param>
        public void Encrypt(ImGearPage page)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);

            // Encryption works only with raster pages
            if (page is ImGearRasterPage)
            {
                ImGearRasterPage rasterPage = (ImGearRasterPage)page;

                Decrypt();
                    
                //Save the page's roi
                ImGearROI oldROI = rasterPage.ROI;

				
                //Use our roi on the page and encrypt
                rasterPage.ROI = new ImGearROIRectangle(X, Y, Width, Height);
				if(this.Password != null && this.Password.Length > 0)
					ImGearRasterProcessing.Encrypt(rasterPage, this.Password);

                // Save the encrypted data and restore the pages ROI
                markData = new EncryptionState(rasterPage, rasterPage.ROI, this.Password);
                rasterPage.ROI = oldROI;
            }
        }

        /// <summary>
        /// Decrypt the page area covered by this marker if page has been encrypted.
        /// </summary>
        public void Decrypt()
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);

            if (markData != null)
            {
                ImGearROI oldROI = markData.Page.ROI;
                markData.Page.ROI = markData.Roi;
				if(markData.Password2 != null && markData.Password2.Length > 0)
					ImGearRasterProcessing.Decrypt(markData.Page, markData.Password2);
                markData.Page.ROI = oldROI;
                markData = null;
            }
        }

        /// <summary>
        /// Render mark.
        /// </summary>
        /// <param name="displayData">render context</param>
        /// <param name="graphics">target graphics</param>
        internal override void Draw(RenderContext displayData, Graphics graphics)
        {
        }

        /// <summary>
        /// HitTest
        /// </summary>
        /// <param name="screenPoint">point in screen coordinates</param>
        /// <param name="displayData">render context</param>
        /// <param name="excludeArea">whether to exclude the mark area</param>
        /// <returns>hit test result</returns>
        internal override ImGearARTMarkHitTest HitTest(ImGearPoint screenPoint, RenderContext displayData, bool excludeArea)
        {
            ImGearPoint markPoint = displayData.Converter.ToPagePoint(screenPoint);
			if(Bounds.Contains(markPoint))
				return ImGearARTMarkHitTest.ONMARK;
			else
                return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <summary>
        /// Set the mark type.
        /// </summary>
        /// <param name="markType">mark type</param>
        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            xmlMark.Mark.Type = (int)markType;
        }

        /// <summary>
        /// Move this mark.
        /// </summary>
        /// <param name="offsetX">horizontal offset</param>
        /// <param name="offsetY">vertical offset</param>
        public override void Move(
            int offsetX, 
            int offsetY)
        {
            CheckAccessRights(ImGearARTAccessRights.Move);

			X += offsetX;
			Y += offsetY;
        }

        /// <summary>
        /// Rotate this mark.
        /// </summary>
        /// <param name="center">rotation center</param>
        /// <param name="rotationAngle">rotation angle</param>
        public override void Rotate(
            ImGearPoint center, 
            ImGearRotationValues rotationAngle)
        {
			ImGearRectangle rotatedBounds;

			rotatedBounds = XmlConverter.ToXmlBounds(xmlMark.Bounds);
			rotatedBounds = RotateRectangle(center, rotatedBounds, rotationAngle);

			X = rotatedBounds.Left;
			Y = rotatedBounds.Top;
			Width = rotatedBounds.Width;
			Height = rotatedBounds.Height;
        }

        /// <summary>
        /// Flip this mark.
        /// </summary>
        /// <param name="center">flip center</param>
        /// <param name="flipMode">flip mode</param>
        public override void Flip(
            ImGearPoint center,
            ImGearFlipModes flipMode)
        {
			ImGearRectangle flippedBounds;

			flippedBounds = XmlConverter.ToXmlBounds(xmlMark.Bounds);
			flippedBounds = FlipRectangle(center, flippedBounds, flipMode);

			X = flippedBounds.Left;
			Y = flippedBounds.Top;
			Width = flippedBounds.Width;
			Height = flippedBounds.Height;
        }

        /// <summary>
        /// Get mark visible rectangle.
        /// </summary>
        /// <param name="pageDisplay">page display</param>
        /// <returns>visible rectangle</returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry pointCalculator = new MarkGeometry(pageDisplay);
            pointCalculator.AddPoint(new ImGearPoint(X, Y));
            pointCalculator.AddPoint(new ImGearPoint(X + Width, Y + Height));

            pointCalculator.AddSelectionPoints(this.SelectionType, this.SelectionPoints, 4, this.Bounds, 4);

            // Calculate visible rectangle by locating these points.
            return pointCalculator.GetBounds();
        }

        /// <summary>
        /// Save mark user data to the XML mark.
        /// </summary>
        internal override void PrepareSave()
        {
			if(xmlMark != null && xmlMark.Mark != null)
            {
                xmlMark.Mark.UserData = SerializeOut();
                
				SaveUserDataToXml(xmlMark.Mark);
            }
        }
        
        /// <summary>
        /// Load mark user data from the XML mark.
        /// </summary>
        internal override void RestoreState(LoadContext context)
        {
            Data = null;
                
			if (xmlMark != null && xmlMark.Mark != null && xmlMark.Mark.UserData != null)
            {
				if (xmlMark.Mark.UserData.Length > 0)
				{
                    SerializeIn(xmlMark.Mark.UserData);
                    
					LoadUserDataFromXml(xmlMark.Mark);
				}
            }
        }

		private class EncryptionState
		{
			public ImGearRasterPage Page;
			public ImGearROI Roi;
			public string Password2 = "";

			public EncryptionState(ImGearRasterPage page, ImGearROI roi, string password)
			{
				this.Page = page;
				this.Roi = roi;
				this.Password2 = password;
			}
		};
	}
}
