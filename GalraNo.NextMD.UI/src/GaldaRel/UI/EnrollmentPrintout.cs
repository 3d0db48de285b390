/*
 * Fills an HTML enrollment printout template. Each property reads and writes a same-named entry in
 * the base template's Variables, and the image properties store ready-made image markup instead of
 * the file name. That markup points at a local file beside the executable when one exists, and at
 * a fixed web image folder otherwise.
 */
using System.IO;

namespace GalraNo.GaldaRel.UI
{
	public class EnrollmentPrintout : GalraNo.GaldaRel.Core.HtmlTemplate
	{
		/// <summary>
		/// Binds this printout to its template by passing the template's file name to the base.
		/// </summary>
		public EnrollmentPrintout() : base("html_enrollment_printout.html")
		{
		}

		
		#region Properties
		/// <summary>
		/// Plain text properties store the value exactly as given; what an unset key returns
		/// depends on the base Variables collection.
		/// </summary>
		public string AddressLine1
		{
			get
			{
				return this.Variables["AddressLine1"];
			}

			set
			{
				this.Variables["AddressLine1"]	=	value;
			}
		}
		public string AddressLine2
		{
			get
			{
				return this.Variables["AddressLine2"];
			}

			set
			{
				this.Variables["AddressLine2"]	=	value;
			}
		}
		public string City
		{
			get
			{
				return this.Variables["City"];
			}

			set
			{
				this.Variables["City"]	=	value;
			}
		}
		public string EnrollmentCode
		{
			get
			{
				return this.Variables["EnrollmentCode"];
			}

			set
			{
				this.Variables["EnrollmentCode"]	=	value;
			}
		}
		public string PatientFirstName
		{
			get
			{
				return this.Variables["PatientFirstName"];
			}

			set
			{
				this.Variables["PatientFirstName"]	=	value;
			}
		}
		public string PatientLastName
		{
			get
			{
				return this.Variables["PatientLastName"];
			}

			set
			{
				this.Variables["PatientLastName"]	=	value;
			}
		}
		public string PracticeName
		{
			get
			{
				return this.Variables["PracticeName"];
			}

			set
			{
				this.Variables["PracticeName"]	=	value;
			}
		}
        public string RootWebAddress
        {
            get
            {
                return this.Variables["RootWebAddress"];
            }

            set
            {
                this.Variables["RootWebAddress"] = value;
            }
        }
        
        public string State
        {
            get
            {
                return this.Variables["State"];
            }

            set
            {
                this.Variables["State"] = value;
            }
        }
        
        public string Zip
        {
            get
            {
                return this.Variables["Zip"];
            }

            set
            {
                this.Variables["Zip"] = value;
            }
        }
        
        public string EmailAddress
        {
            get
            {
                return this.Variables["EmailAddress"];
            }

            set
            {
                this.Variables["EmailAddress"] = value;
            }
        }

        /// <summary>
        /// EnrollmentImage1 to EnrollmentImage4 and the two named images all go through the same
        /// markup builder.
        /// </summary>
        public string EnrollmentImage1
        {
            get
            {
                return this.Variables["EnrollmentImage1"];
            }

            set
            {
                // The stored value is the markup from CreateHTMLImageLink, so reading the property
                // back returns HTML, not the file name that was passed in.
                this.Variables["EnrollmentImage1"] = CreateHTMLImageLink(value);
            }
        }

        public string EnrollmentImage2
        {
            get
            {
                return this.Variables["EnrollmentImage2"];
            }

            set
            {
                this.Variables["EnrollmentImage2"] = CreateHTMLImageLink(value);
            }
        }
        
        public string EnrollmentImage3
        {
            get
            {
                return this.Variables["EnrollmentImage3"];
            }

            set
            {
                this.Variables["EnrollmentImage3"] = CreateHTMLImageLink(value);
            }
        }

        public string EnrollmentImage4
        {
            get
            {
                return this.Variables["EnrollmentImage4"];
            }

            set
            {
                this.Variables["EnrollmentImage4"] = CreateHTMLImageLink(value);
            }
        }

        public string EnrollmentMyAccountImage
        {
            get
            {
                return this.Variables["EnrollmentMyAccountImage"];
            }

            set
            {
                this.Variables["EnrollmentMyAccountImage"] = CreateHTMLImageLink(value);
            }
        }

        public string EnrollmentMultiPracticeImage
        {
            get
            {
                return this.Variables["EnrollmentMultiPracticeImage"];
            }

            set
            {
                this.Variables["EnrollmentMultiPracticeImage"] = CreateHTMLImageLink(value);
            }
        }
		#endregion
        
        private string CreateHTMLImageLink(string sImage)
        {
            // A null or empty name is returned as is, so clearing an image property stores that
            // value unchanged.
            if (!string.IsNullOrEmpty(sImage))
            {
                string sPath = GalraNo.NextMD.Core.UtilityFunctions.GetExecutableFolder();
                // Path.Combine returns the name alone when it is already a rooted path, so an
                // absolute name is checked as given.
                sPath = Path.Combine(sPath, sImage);
                sImage = "<br><br><ul><img src=\"" + (File.Exists(sPath) ? "file:///" + sPath : "https://www.portal.example/_App_Images/" + sImage) + "\"></ul><br><br>";
            }

            return sImage;
        }
    
	}
}
