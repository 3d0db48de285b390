/*
 * Converts text, image, HTML and word-processing files to PDF by driving the Aspose.Pdf generator
 * and Aspose.Words document types through reflection, loading both assemblies from disk at run
 * time. A constructor resolves every needed type, builds one generator instance that holds the
 * copy-protection settings, and loads both licenses; Enabled reports whether that setup worked.
 * ConvertFile picks a private converter by document type, and the public ConvertImagesToPDF
 * overloads build one section per image. Each conversion builds a fresh generator, has
 * ApplySecurity give it the template's Security value, adds sections and paragraphs, then saves to
 * a temp or caller-given path. A failed conversion clears Enabled for the rest of the object's
 * life.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Media.Imaging;
using System.Drawing.Imaging;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Documents;

namespace GalraNo.GaldaRel.Interfaces
{
	using ExceptionHandling = GalraNo.Core.ExceptionHandling;

	/// <summary>
	///  Simple proxy for the PDF converter assemblies.
	///  The class operates on the converter objects through reflection. Note that the assembly versions must match .
	/// </summary>
	public class NGPDFConverterProxy
	{
		/// <summary>
		/// Template generator built once by a constructor. It is never saved; ApplySecurity reads
		/// its Security value onto each new generator, so every conversion depends on the
		/// constructor having finished.
		/// </summary>
		private object m_Instance;
		private Type m_Type;

		/// <summary>
		/// Holds the Word document from the latest ConvertDocFileToPDF or ConvertHtmlToPDF call and
		/// is overwritten by the next one, so concurrent conversions on one instance share it.
		/// </summary>
		private object m_DocInstance;
		/// <summary>
		/// Word Document type; a null here keeps Enabled false, and both word and HTML conversions
		/// build their documents from it.
		/// </summary>
		private Type m_DocType;
		private Type m_DocSaveTypeEnum;

		/// <summary>
		/// Section and Sections types from the PDF generator; each conversion adds a section
		/// through the Sections type's parameterless Add and reads its Paragraphs.
		/// </summary>
		private Type m_PdfSectionType;
		private Type m_PdfSectionsType;

		/// <summary>
		/// Word Section, Sections and PageSetup types, used only by ConvertDocFileToPDF to check
		/// and reset page margins and sizes.
		/// </summary>
		private Type m_WordSectionType;
		private Type m_WordSectionsType;
		private Type m_PageSetupType;

		/// <summary>
		/// PDF image, text, paragraph and image-info types plus the two enum types that image
		/// conversions parse names into with Enum.Parse.
		/// </summary>
		private Type m_PdfImageType;
		private Type m_PdfTextType;
		private Type m_DocParagraphsType;
		private Type m_PdfImageInfoType;
		private Type m_PdfImageFileTypeEnum;
		private Type m_PdfAlignmentTypeEnum;
		/// <summary>
		/// Only a constructor ever sets this to true; any failing conversion except the stream
		/// overloads' rethrow path also logs, and every failing one sets it back to false, and
		/// nothing sets it true again.
		/// </summary>
		private bool m_Enabled = false;

		/// <summary>
		/// Name passed to the exception handler and logger on every failure report.
		/// </summary>
		private string m_LogName;

		//CONSTRUCTORS
		public NGPDFConverterProxy(string logName)
		{
			// Any failure here, including a missing type (Assembly.GetType returns null, so the
			// later member lookup throws), is caught, logged and leaves Enabled false instead of
			// escaping the constructor.
			try
			{
				m_LogName = logName;
				// Only the Aspose.Pdf.dll path is checked before loading; a missing
				// Aspose.Words.dll fails inside Assembly.LoadFrom and lands in the same catch.
				string sPath = Path.Combine(UtilityFunctions.GetExecutableFolder(),"Aspose.Pdf.dll");
				if (!File.Exists(sPath))
				{
					throw new Exception("Can not instantiate PDF Converter");
				}

				// The Words assembly is loaded first, so the Word types are already resolved if a
				// later PDF-side step throws.
				Assembly assem2 = Assembly.LoadFrom(Path.Combine(UtilityFunctions.GetExecutableFolder(), "Aspose.Words.dll"));
				m_DocType = assem2.GetType("Aspose.Words.Document");
				m_DocSaveTypeEnum = assem2.GetType("Aspose.Words.SaveFormat");
				m_WordSectionType = assem2.GetType("Aspose.Words.Section");
				m_WordSectionsType = assem2.GetType("Aspose.Words.Sections");
				m_PageSetupType = assem2.GetType("Aspose.Words.PageSetup");
				
				Assembly assem = Assembly.LoadFrom(Path.Combine(UtilityFunctions.GetExecutableFolder(),"Aspose.Pdf.dll"));
				m_Type = assem.GetType("Aspose.Pdf.Generator.Pdf");
				m_PdfSectionType = assem.GetType("Aspose.Pdf.Generator.Section");
				m_PdfSectionsType = assem.GetType("Aspose.Pdf.Generator.Sections");
				m_PdfImageType = assem.GetType("Aspose.Pdf.Generator.Image");
				m_PdfImageInfoType = assem.GetType("Aspose.Pdf.Generator.ImageInfo");
				m_PdfImageFileTypeEnum = assem.GetType("Aspose.Pdf.Generator.ImageFileType");
				m_PdfAlignmentTypeEnum = assem.GetType("Aspose.Pdf.Generator.AlignmentType");
				m_PdfTextType = assem.GetType("Aspose.Pdf.Generator.Text");
				m_DocParagraphsType = assem.GetType("Aspose.Pdf.Generator.Paragraphs");

				// Creating the template generator needs m_Type resolved; a null type makes
				// CreateInstance throw and the constructor disables the proxy.
				m_Instance = System.Activator.CreateInstance( m_Type);
				Type type = assem.GetType("Aspose.Pdf.License");
				object instFile = System.Activator.CreateInstance(type);
				// Both License types are driven the same way: construct one, find
				// SetLicense(string) and call it with a .lic file from the executable folder.
				MethodInfo  miLoadFile = type.GetMethod("SetLicense", new Type[] {typeof(string)});
				miLoadFile.Invoke(instFile, new object[] {UtilityFunctions.GetExecutableFolder() + "Aspose.Pdf.lic"});
				
				Type type2 = assem2.GetType("Aspose.Words.License");
				object instFile2 = System.Activator.CreateInstance(type2);
				MethodInfo  miLoadFile2 = type2.GetMethod("SetLicense", new Type[] {typeof(string)});
				miLoadFile2.Invoke(instFile2, new object[] { UtilityFunctions.GetExecutableFolder() + "Aspose.Words.lic"});
				
				Type PDFType =  m_Type;
				PDFType.GetProperties();
				// Both boolean settings are applied to the template generator only; the
				// per-conversion generators created later do not get them through ApplySecurity,
				// which moves only Security.
				PropertyInfo piImgInXml = PDFType.GetProperty("IsImagesInXmlDeleteNeeded");
				piImgInXml.SetValue(m_Instance, true, null);
				PropertyInfo piImgInTruetypeFontMapCached = PDFType.GetProperty("IsTruetypeFontMapCached");
				piImgInTruetypeFontMapCached.SetValue(m_Instance, true, null);
				// Enabled is set here, before the security setup below; if that later setup
				// throws, the catch resets it to false.
				m_Enabled = m_Instance != null && m_DocType != null;

				Type objSecurity = assem.GetType("Aspose.Pdf.Generator.Security");
				object objSecurityInst = System.Activator.CreateInstance(objSecurity);
				// Turns off copying; each conversion copies it onto the generator it creates.
				PropertyInfo piType = objSecurity.GetProperty("IsCopyingAllowed");
				piType.SetValue(objSecurityInst, false, null);
				piImgInTruetypeFontMapCached = PDFType.GetProperty("Security");
				piImgInTruetypeFontMapCached.SetValue(m_Instance, objSecurityInst, null);
			}
			catch (Exception ex)
			{
				// ShowGUI is saved, switched off for the HandleException call, then restored, so
				// this report changes the handler's global setting only for that call.
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
			}
		}

		/// <summary>
		/// Same setup as the other constructor, but the assemblies and both .lic files come from
		/// the given folder, combined with Path.Combine.
		/// </summary>
		public NGPDFConverterProxy(string path, string logName)
		{
			try
			{
				m_LogName = logName;
				string sPath = Path.Combine(path,"Aspose.Pdf.dll");
				if (!File.Exists(sPath))
				{
					throw new Exception("Can not instantiate PDF Converter");
				}

				Assembly assem2 = Assembly.LoadFrom(Path.Combine(path,"Aspose.Words.dll"));
				m_DocType = assem2.GetType("Aspose.Words.Document");
				m_DocSaveTypeEnum = assem2.GetType("Aspose.Words.SaveFormat");
				m_WordSectionType = assem2.GetType("Aspose.Words.Section");
				m_WordSectionsType = assem2.GetType("Aspose.Words.Sections");
				m_PageSetupType = assem2.GetType("Aspose.Words.PageSetup");
				
				Assembly assem = Assembly.LoadFrom(Path.Combine(path,"Aspose.Pdf.dll"));
				m_Type = assem.GetType("Aspose.Pdf.Generator.Pdf");
				m_PdfSectionType = assem.GetType("Aspose.Pdf.Generator.Section");
				m_PdfSectionsType = assem.GetType("Aspose.Pdf.Generator.Sections");
				m_PdfImageType = assem.GetType("Aspose.Pdf.Generator.Image");
				m_PdfImageInfoType = assem.GetType("Aspose.Pdf.Generator.ImageInfo");
				m_PdfImageFileTypeEnum = assem.GetType("Aspose.Pdf.Generator.ImageFileType");
				m_PdfAlignmentTypeEnum = assem.GetType("Aspose.Pdf.Generator.AlignmentType");
				m_PdfTextType = assem.GetType("Aspose.Pdf.Generator.Text");
				m_DocParagraphsType = assem.GetType("Aspose.Pdf.Generator.Paragraphs");

				m_Instance = System.Activator.CreateInstance( m_Type);
				Type type = assem.GetType("Aspose.Pdf.License");
				object instFile = System.Activator.CreateInstance(type);
				MethodInfo  miLoadFile = type.GetMethod("SetLicense", new Type[] {typeof(string)});
				miLoadFile.Invoke(instFile, new object[] {Path.Combine(path, "Aspose.Pdf.lic")});
				
				Type type2 = assem2.GetType("Aspose.Words.License");
				object instFile2 = System.Activator.CreateInstance(type2);
				MethodInfo  miLoadFile2 = type2.GetMethod("SetLicense", new Type[] {typeof(string)});
				miLoadFile2.Invoke(instFile2, new object[] {Path.Combine(path, "Aspose.Words.lic")});
				
				Type PDFType =  m_Type;
				PDFType.GetProperties();
				PropertyInfo piImgInXml = PDFType.GetProperty("IsImagesInXmlDeleteNeeded");
				piImgInXml.SetValue(m_Instance, true, null);
				PropertyInfo piImgInTruetypeFontMapCached = PDFType.GetProperty("IsTruetypeFontMapCached");
				piImgInTruetypeFontMapCached.SetValue(m_Instance, true, null);
				// As in the other constructor, Enabled is true only when the template generator
				// and the Word Document type both exist.
				m_Enabled = m_Instance != null && m_DocType != null;

				Type objSecurity = assem.GetType("Aspose.Pdf.Generator.Security");
				object objSecurityInst = System.Activator.CreateInstance(objSecurity);
				PropertyInfo piType = objSecurity.GetProperty("IsCopyingAllowed");
				piType.SetValue(objSecurityInst, false, null);
				piImgInTruetypeFontMapCached = PDFType.GetProperty("Security");
				piImgInTruetypeFontMapCached.SetValue(m_Instance, objSecurityInst, null);
			}
			catch (Exception ex)
			{
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
			}
		}
		
		// PROPERTIES 
		public bool Enabled { get { return m_Enabled; } }



		// METHODS
		/// <summary>This method is called to convert the raw file to PDF
		/// </summary>
		/// <param name="rawFile">name of the file with path.
		/// <param name="docType">type of the file.
		/// </param>
		/// <returns>temp file name on hard drive with the converted PDF form.
		/// </returns>
		public string ConvertFile(string rawFile, DocumentTypes docType)
		{
			// DocumentTypes values not listed here, including any word-processing types, fall to
			// the default branch and go through Aspose.Words.
			switch (docType)
			{
				case DocumentTypes.ALT_DCS:
				case DocumentTypes.MEGABYTE_ZERO:
				{
					// The viewer proxy is created over a subfolder of the executable folder and
					// disposed in the finally even when ConvertToBitmap throws.
					ASPOSEWrapper.Interop.INGImageViewerProxy kodakViewer = ASPOSEWrapper.Interop.NGImageViewerProxy.CreateImageViewerProxy(UtilityFunctions.GetExecutableFolder() + "ImageGear");
					try
					{
						// Source and target are the same path, so rawFile is handed back to
						// ConvertImageToPDF under its own name, declared as BMP.
						kodakViewer.ConvertToBitmap(rawFile, rawFile);
					}
					finally
					{
						if(kodakViewer != null)
						{
							((IDisposable)kodakViewer).Dispose();
						}
					}

					// Declaring BMP matters only if the re-encoding step inside ConvertImageToPDF
					// fails; otherwise the embedded file is the "_1.jpg" helper and the type is
					// Jpeg.
					return ConvertImageToPDF(rawFile, DocumentTypes.BMP);
				}
				case DocumentTypes.JPEG:
				case DocumentTypes.BMP:
				case DocumentTypes.GIF:
				case DocumentTypes.TIFF:
				{
					return ConvertImageToPDF(rawFile, docType);
				}
				case DocumentTypes.HTM:
				{
					return ConvertHtmlToPDF(rawFile);
				}
				case DocumentTypes.ASCII:
				case DocumentTypes.LOG:
				{
					return ConvertTextToPDF(rawFile);
				}
				case DocumentTypes.PDF:
				{
					// The input path itself is returned, so the result of ConvertFile is not
					// always a fresh temp file.
					return rawFile;
				}
				default:
				{
					// HTM goes to ConvertHtmlToPDF; every type not named above is opened as a Word
					// document.
					return ConvertDocFileToPDF(rawFile);
				}
			}
		}

		/// <summary>This method is called to convert the raw text file to PDF and returns the full path and name of the converted file
		/// </summary>
		/// <param name="rawFile">full path of the raw text file name to convert.
		/// </param>
		private string ConvertTextToPDF(string rawFile)
		{
			// Path.GetTempFileName creates an empty file, so a path exists even before the save;
			// the catch deletes it on failure.
			string tempName = Path.GetTempFileName();
				
			try
			{
				// The whole file is read into memory with ReadToEnd and becomes one text
				// paragraph; the reader is disposed before the catch runs.
				using( TextReader   tr = new StreamReader(rawFile))
				{
					// A new generator per call, so repeated conversions do not accumulate sections
					// in the template instance.
					object pages = System.Activator.CreateInstance(m_Type);
					ApplySecurity(pages);

					// Add a section into the document object
					PropertyInfo pInfo = m_Type.GetProperty("Sections");
					object sections = pInfo.GetValue( pages, null );
					// Sections.Add is looked up with no parameters and returns the new section,
					// which then receives the paragraph.
					MethodInfo mInfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
					object page = mInfo.Invoke( sections, null );

					// Create a text object
					object text = System.Activator.CreateInstance(m_PdfTextType,new object[]{ tr.ReadToEnd()});					
					// Add text object to paragraphs collection of the section 
					pInfo = m_PdfSectionType.GetProperty("Paragraphs");
					object paragraphs = pInfo.GetValue( page, null );
					mInfo = m_DocParagraphsType.GetMethod("Add");
					mInfo.Invoke( paragraphs, new object[]{ text } );

					//save to the resultant pdf
					mInfo = m_Type.GetMethod("Save",	new Type[] { typeof(System.String) });
					// The generator is saved over the temp file created above; on success the
					// caller receives that path and owns the file.
					mInfo.Invoke( pages, new object[]{ tempName });
				}
			}
			catch(Exception x)
			{
				// On failure the temp file is removed and an empty string is returned, so callers
				// must test for string.Empty.
				if (File.Exists(tempName))
				{
					File.Delete(tempName);
				}
				tempName = string.Empty;
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(x, m_LogName, "Convert Text to PDF");
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
			}
		
			return tempName;
		}

		/// <summary>This method is called to convert the raw Image files to PDF and returns the full path and name of the converted file
		/// </summary>
		/// <param name="rawFile">full path of the raw image file name to convert.
		/// <param name="docType">type of the file.
		/// </param>
		private string ConvertImageToPDF(string rawFile, DocumentTypes docType)
		{
			// The returned PDF path comes from Path.GetTempFileName, while the helper image lives
			// next to the input file.
			string tempName = Path.GetTempFileName();
			string sFileName = string.Empty;
			try
			{
				// sFileName starts as the input path and is changed to the helper image path
				// inside the inner try.
				sFileName = rawFile;
				BitmapImage rawBitMap;
				// The output generator is built before the image is read, so it exists even when
				// the re-encoding path fails.
				object pages = System.Activator.CreateInstance(m_Type);
				ApplySecurity(pages);

				// Add a section into the document object
				PropertyInfo pInfo = m_Type.GetProperty("Sections");
				object sections = pInfo.GetValue( pages, null );
				MethodInfo mInfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
				object page = mInfo.Invoke( sections, null );

				// Create an image object
				object image = System.Activator.CreateInstance(m_PdfImageType, new object[] {page});

				// ImageInfo is read from the image object each time a setting is written, rather
				// than kept in a local.
				pInfo = m_PdfImageType.GetProperty("ImageInfo");

                // Issue 30514 - TIFF's have issues with listing page width and height.
                int imgWidth = 0;
                // Both stay 0 when re-encoding fails, which later skips the page-size override.
                int imgHeight = 0;
                // Re-encoding failures are swallowed here; the image is then embedded straight
                // from the input file with a type taken from docType.
                try
                {
                    // Builds the helper path beside the input, for example C:\in\scan.tif gives
                    // C:\in\scan_1.jpg.
                    sFileName = Path.GetDirectoryName(rawFile) + Path.DirectorySeparatorChar + Path.GetFileNameWithoutExtension(rawFile) + "_1.jpg";
                    // The input is decoded with WPF, re-encoded with an encoder chosen by its
                    // extension (".tif" picks the TIFF encoder), and saved as JPEG, returning the
                    // pixel width and height.
                    rawBitMap = BitmapImageFromFile(rawFile);
                    string sExt = Path.GetExtension(rawFile).ToLowerInvariant();
                    System.Drawing.Bitmap fixedBitMap = BitmapToBitmap(rawBitMap, sExt, ref imgWidth, ref imgHeight);
                    BitmapToFile(fixedBitMap, sFileName);

                    // Reached only when the helper file was written; rawFile now names the helper,
                    // which the type choice below detects.
                    rawFile = sFileName;
                }
                catch
                {
                    // nothing to do, try the old way.....
                }

                PropertyInfo pInfoPath = m_PdfImageInfoType.GetProperty("File");
				// The image-info File property gets either the helper JPEG or, after a failed
				// re-encode, the original input path.
				pInfoPath.SetValue(pInfo.GetValue( image, null), rawFile, null);

                // Issue 30514 - TIFF's have issues with listing page width and height.
                if (imgWidth > 0 && imgHeight > 0)
                {
                    // The page is sized to the image's pixel dimensions; for a 1700 x 2200 image
                    // the page width is set to 1700 and the height to 2200.
                    object objPage = page.GetType().GetProperty("PageInfo").GetValue(page, null);
                    pInfoPath = objPage.GetType().GetProperty("PageWidth");
                    pInfoPath.SetValue(objPage, imgWidth, null);

                    pInfoPath = objPage.GetType().GetProperty("PageHeight");
                    pInfoPath.SetValue(objPage, imgHeight, null);
                }

                // The image type is declared as Jpeg when the "_1.jpg" helper file is embedded,
                // otherwise it follows docType.
                string imageType = (rawFile == sFileName) ? "Jpeg" : docType == DocumentTypes.BMP ? "Bmp" : docType == DocumentTypes.GIF ? "Gif" : docType == DocumentTypes.TIFF ? "Tiff" : "Jpeg";
				// Enum.Parse needs the name to match a member of the generator's ImageFileType
				// enum exactly, for example "Tiff".
				object enumInst = System.Activator.CreateInstance(m_PdfImageFileTypeEnum);
				enumInst = System.Enum.Parse(m_PdfImageFileTypeEnum, imageType);
				PropertyInfo pInfoIFileType = m_PdfImageInfoType.GetProperty("ImageFileType");
				pInfoIFileType.SetValue(pInfo.GetValue( image, null), enumInst, null);

				// Add image object to paragraphs collection of the section 
				pInfo = m_PdfSectionType.GetProperty("Paragraphs");
				object paragraphs = pInfo.GetValue( page, null );
				mInfo = m_DocParagraphsType.GetMethod("Add");
				mInfo.Invoke( paragraphs, new object[] {image} );

				//save to the resultant pdf
				mInfo = m_Type.GetMethod("Save", new Type[] { typeof(System.String) });
				// Saving reads the image from disk, so the helper file must still exist here and
				// is removed only afterwards.
				mInfo.Invoke( pages, new object[]{ tempName });

                // Issue 30514 - TIFF's have issues with listing page width and height.
                try
                {
                    // The helper is deleted after a successful save; a deletion failure is ignored
                    // and leaves the file beside the input.
                    if (File.Exists(sFileName))
                    {
                        File.Delete(sFileName);
                    }
                }
                catch
                {
                    // nothing to do....
                }
            }
            catch (Exception ex)
			{
				// This path writes the full exception chain to the logger as well as passing it to
				// the exception handler.
				GalraNo.Core.Logging.Logger.Error(UtilityFunctions.RecursiveExceptionMessage(ex));
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName, "Convert Image to PDF");
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;

                // Issue 30514 - TIFF's have issues with listing page width and height.
                try 
                {
                    // Both the temp PDF and any helper image are removed on failure, with deletion
                    // errors ignored.
                    if (File.Exists(tempName))
                    {
                        File.Delete(tempName);
                    }

                    if (File.Exists(sFileName))
                    {
                        File.Delete(sFileName);
                    }
                }
                catch
                {
                        // nothing to do....
                }

				// An empty string tells the caller that conversion failed.
				tempName = string.Empty;
				sFileName = string.Empty;
			}
		
			return tempName;
		}

		/// <summary>This method is called to convert the raw images files to PDF and returns the full path and name of the converted file
		/// </summary>
		/// <param name="rawFiles">full paths of the raw image files to convert.
		/// <param name="docType">type of the file.
		/// </param>
		public string ConvertImagesToPDF(string[] rawFiles, DocumentTypes docType)
		{
			// One PDF is produced for all files, each on its own section, saved to a new temp
			// file.
			string tempName = Path.GetTempFileName();
				
			try
			{
				object pages = System.Activator.CreateInstance(m_Type);
				ApplySecurity(pages);
				// Add a section into the document object
				for (int i=0; i<rawFiles.Length; i++)
				{
					// Each iteration adds a section, so N input paths give N sections; an empty
					// array gives a document with no sections.
					PropertyInfo pInfo = m_Type.GetProperty("Sections");
					object sections = pInfo.GetValue( pages, null );
					MethodInfo mInfo = m_PdfSectionsType.GetMethod("Add", Type.EmptyTypes);
					object page = mInfo.Invoke( sections, null );

					// Create an image object
					object image = System.Activator.CreateInstance(m_PdfImageType, new object[] {page});
					pInfo = m_PdfImageType.GetProperty("ImageInfo");

					PropertyInfo pInfoPath = m_PdfImageInfoType.GetProperty("File");
					// The path is used both as the image source and as its title.
					pInfoPath.SetValue(pInfo.GetValue( image, null), rawFiles[i], null);
				
					PropertyInfo pInfoTitle = m_PdfImageInfoType.GetProperty("Title");
					pInfoTitle.SetValue(pInfo.GetValue( image, null), rawFiles[i], null);

					PropertyInfo pInfoWidth = m_PdfImageInfoType.GetProperty("FixWidth");
					// Width is set to 500 on both the image-info and the image objects.
					pInfoWidth.SetValue(pInfo.GetValue( image, null), 500, null);
					pInfoWidth = m_PdfImageType.GetProperty("ImageWidth");
					pInfoWidth.SetValue(image, 500, null);

					// Any docType other than BMP, GIF, JPEG or TIFF keeps the Jpeg default, and
					// one type applies to every file in the array.
					string imageType = "Jpeg";
					switch (docType)
					{
						case DocumentTypes.BMP:
							imageType = "Bmp";
							break;
						case DocumentTypes.GIF:
							imageType = "Gif";
							break;
						case DocumentTypes.JPEG:
							imageType = "Jpeg";
							break;
						case DocumentTypes.TIFF:
							imageType = "Tiff";
							break;
					}
					

					object enumInst = System.Activator.CreateInstance(m_PdfImageFileTypeEnum);
					enumInst = System.Enum.Parse(m_PdfImageFileTypeEnum, imageType);
					PropertyInfo pInfoIFileType = m_PdfImageInfoType.GetProperty("ImageFileType");
					pInfoIFileType.SetValue(pInfo.GetValue( image, null), enumInst, null);

					// "Center" must be a member name of the generator's AlignmentType enum for
					// Enum.Parse to succeed.
					enumInst = System.Enum.Parse(m_PdfAlignmentTypeEnum, "Center");
					PropertyInfo pInfoAlign = m_PdfImageInfoType.GetProperty("Alignment");
					pInfoAlign.SetValue(pInfo.GetValue( image, null), enumInst, null);

					// Add image object to paragraphs collection of the section 
					pInfo = m_PdfSectionType.GetProperty("Paragraphs");
					object paragraphs = pInfo.GetValue( page, null );
					mInfo = m_DocParagraphsType.GetMethod("Add");
					mInfo.Invoke( paragraphs, new object[]{ image });
				}

				//save to the resultant pdf
				MethodInfo miSave = m_Type.GetMethod("Save", new Type[] { typeof(System.String) });
				// Only one save happens, after every image is added; a failure on any image
				// discards the whole output.
				miSave.Invoke( pages, new object[]{ tempName });
			}
			catch(Exception x)
			{
				if (File.Exists(tempName))
				{
					File.Delete(tempName);
				}
				tempName = string.Empty;
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(x, m_LogName, "Convert Image to PDF");
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
			}
		
			return tempName;
		}
		
		public string ConvertImagesToPDF(Stream[] rawFiles, DocumentTypes[] docTypes)
		{
			// The stream overload reads images from streams and pairs rawFiles[i] with
			// docTypes[i].
			string tempName = Path.GetTempFileName();
				
			try
			{
				object pages = System.Activator.CreateInstance(m_Type);
				ApplySecurity(pages);
				// Add a section into the document object
				for (int i=0; i<rawFiles.Length; i++)
				{
					// For each stream a new section and image are created, as in the path
					// overload.
					PropertyInfo pInfo = m_Type.GetProperty("Sections");
					object sections = pInfo.GetValue( pages, null );
					MethodInfo mInfo = m_PdfSectionsType.GetMethod("Add", Type.EmptyTypes);
					object page = mInfo.Invoke( sections, null );

					// Create an image object
					object image = System.Activator.CreateInstance(m_PdfImageType, new object[] {page});
					pInfo = m_PdfImageType.GetProperty("ImageInfo");

					PropertyInfo pInfoPath = m_PdfImageInfoType.GetProperty("ImageStream");
					// ImageStream is set instead of File, so the streams must stay open until the
					// Save call below reads them.
					pInfoPath.SetValue(pInfo.GetValue( image, null), rawFiles[i], null);
				
					PropertyInfo pInfoTitle = m_PdfImageInfoType.GetProperty("Title");

					PropertyInfo pInfoWidth = m_PdfImageInfoType.GetProperty("FixWidth");
					pInfoWidth.SetValue(pInfo.GetValue( image, null), 500, null);
					pInfoWidth = m_PdfImageType.GetProperty("ImageWidth");
					pInfoWidth.SetValue(image, 500, null);

					string imageType = "Jpeg";
					// docTypes must be at least as long as rawFiles; a shorter array throws
					// IndexOutOfRangeException, which the catch rethrows.
					switch (docTypes[i])
					{
						case DocumentTypes.BMP:
							imageType = "Bmp";
							break;
						case DocumentTypes.GIF:
							imageType = "Gif";
							break;
						case DocumentTypes.JPEG:
							imageType = "Jpeg";
							break;
						case DocumentTypes.TIFF:
							imageType = "Tiff";
							break;
					}
					

					object enumInst = System.Activator.CreateInstance(m_PdfImageFileTypeEnum);
					enumInst = System.Enum.Parse(m_PdfImageFileTypeEnum, imageType);
					PropertyInfo pInfoIFileType = m_PdfImageInfoType.GetProperty("ImageFileType");
					pInfoIFileType.SetValue(pInfo.GetValue( image, null), enumInst, null);

					enumInst = System.Enum.Parse(m_PdfAlignmentTypeEnum, "Center");
					PropertyInfo pInfoAlign = m_PdfImageInfoType.GetProperty("Alignment");
					pInfoAlign.SetValue(pInfo.GetValue( image, null), enumInst, null);

					// Add image object to paragraphs collection of the section 
					pInfo = m_PdfSectionType.GetProperty("Paragraphs");
					object paragraphs = pInfo.GetValue( page, null );
					mInfo = m_DocParagraphsType.GetMethod("Add");
					mInfo.Invoke( paragraphs, new object[]{ image });
				}

				//save to the resultant pdf
				MethodInfo miSave = m_Type.GetMethod("Save", new Type[] { typeof(System.String) });
				miSave.Invoke( pages, new object[]{ tempName });
			}
			catch(Exception x)
			{
				// Unlike the other converters, failures are not logged here; Enabled is cleared
				// and the exception reaches the caller.
				m_Enabled = false;
				
				// rethrow to caller if used for external APIs call
				throw x;
			}
		
			return tempName;
		}

		/// <summary>
		/// Returns the whole PDF as bytes. The cast to int limits this to files under 2 GB. The
		/// temp PDF file is deleted afterwards.
		/// </summary>
		public byte[] ConvertImagesToPDFStream(Stream[] rawFiles, DocumentTypes[] docTypes)
		{
			// Exceptions from the conversion pass straight through, since this method has no
			// handler of its own.
			string sFile = this.ConvertImagesToPDF(rawFiles, docTypes);
			
			byte[] retStream = null;
			// Closing the BinaryReader closes this FileStream as well, and the temp PDF is deleted
			// only after the read.
			FileStream fs = new FileStream(sFile, FileMode.Open, FileAccess.Read);
			BinaryReader br = new BinaryReader(fs);
			long numBytes = new FileInfo(sFile).Length;
			retStream = br.ReadBytes((int)numBytes);
			br.Close();
			File.Delete(sFile);

			return retStream;
		}

        /// <summary>This method is called to convert the raw images files to PDF and returns the full path and name of the converted file
        /// </summary>
        /// <param name="rawFiles">full paths of the raw image files to convert.
        /// <param name="docType">type of the file.
        /// </param>
        public string ConvertImagesToPDF(string tempFileName, string[] rawFiles, string docType = null)
		{
			// Saves to the caller's tempFileName and, on failure, deletes that file and returns an
			// empty string.
			try
			{
				object pages = System.Activator.CreateInstance(m_Type);
				ApplySecurity(pages);
				// Add a section into the document object
				for (int i=0; i<rawFiles.Length; i++)
				{
					PropertyInfo pInfo = m_Type.GetProperty("Sections");
					object sections = pInfo.GetValue(pages, null );
					MethodInfo mInfo = m_PdfSectionsType.GetMethod("Add", Type.EmptyTypes);
					object page = mInfo.Invoke(sections, null);

					// Create an image object
					object image = System.Activator.CreateInstance(m_PdfImageType, new object[] {page});
					pInfo = m_PdfImageType.GetProperty("ImageInfo");

					PropertyInfo pInfoPath = m_PdfImageInfoType.GetProperty("File");
					pInfoPath.SetValue(pInfo.GetValue(image, null), rawFiles[i], null);
				
					PropertyInfo pInfoTitle = m_PdfImageInfoType.GetProperty("Title");
					pInfoTitle.SetValue(pInfo.GetValue(image, null), rawFiles[i], null);

					PropertyInfo pInfoWidth = m_PdfImageInfoType.GetProperty("FixWidth");
					pInfoWidth.SetValue(pInfo.GetValue(image, null), 500, null);
					pInfoWidth = m_PdfImageType.GetProperty("ImageWidth");
					pInfoWidth.SetValue(image, 500, null);

                    // Path.GetExtension keeps the leading dot, for example ".TIF", which the
                    // switch below trims.
                    string imageType = Path.GetExtension(rawFiles[i]);
                    string imgTypePDF = "Jpeg";
                    // docType, or the file extension when docType is empty, is matched after
                    // trimming, ignoring case. Unlisted types keep the Jpeg default.
                    if (!string.IsNullOrEmpty(docType) || !string.IsNullOrEmpty(imageType))
                    { 
                        // With docType null and file a.TIF the key is "TIF", giving Tiff; with
                        // docType " jpg " the key is "JPG", giving Jpeg; docType wins over the
                        // extension whenever it is not empty.
                        switch ((string.IsNullOrEmpty(docType) ? imageType.TrimStart('.') : docType).Trim().ToUpper())
                        { 
                            case "BMP":
                                imgTypePDF = "Bmp";
                                break;
                            case "GIF":
                                imgTypePDF = "Gif";
                                break;
                            case "JPEG":
                            case "JPG":
                                imgTypePDF = "Jpeg";
                                break;
                            case "TIFF":
                            case "TIF":
                                imgTypePDF = "Tiff";
                                break;
                        }
                    }

					object enumInst = System.Activator.CreateInstance(m_PdfImageFileTypeEnum);
					enumInst = System.Enum.Parse(m_PdfImageFileTypeEnum, imgTypePDF);
					PropertyInfo pInfoIFileType = m_PdfImageInfoType.GetProperty("ImageFileType");
					pInfoIFileType.SetValue(pInfo.GetValue(image, null), enumInst, null);

					enumInst = System.Enum.Parse(m_PdfAlignmentTypeEnum, "Center");
					PropertyInfo pInfoAlign = m_PdfImageInfoType.GetProperty("Alignment");
					pInfoAlign.SetValue(pInfo.GetValue(image, null), enumInst, null);

					// Add image object to paragraphs collection of the section 
					pInfo = m_PdfSectionType.GetProperty("Paragraphs");
					object paragraphs = pInfo.GetValue(page, null );
					mInfo = m_DocParagraphsType.GetMethod("Add");
					mInfo.Invoke( paragraphs, new object[]{ image });
				}

				//save to the resultant pdf
				MethodInfo miSave = m_Type.GetMethod("Save", new Type[] { typeof(System.String) });
				// The output goes only to the given path; this overload creates no temp file of
				// its own.
				miSave.Invoke(pages, new object[] { tempFileName });
			}
			catch (Exception x)
			{
				if (File.Exists(tempFileName))
				{
					File.Delete(tempFileName);
				}
				tempFileName = string.Empty;
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(x, m_LogName, "Convert Image to PDF");
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
			}
		
			return tempFileName;
		}

		/// <summary>This method is called to convert the raw word file to PDF and returns the full path and name of the converted file
		/// </summary>
		/// <param name="rawFile">full path of the raw word file name to convert.
		/// </param>
		private string ConvertDocFileToPDF(string rawFile)
		{           
			Logger.Trace(m_LogName, "a1");
			// A GUID name under the temp folder with a .pdf extension, so the path is unique
			// without creating a file in advance.
			string fileName = System.IO.Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + ".pdf");
			Logger.Trace(m_LogName, "a2");
            try
			{
				Logger.Trace(m_LogName, "a3");
				// The Word Document constructor taking a file path opens the input and replaces
				// m_DocInstance.
				ConstructorInfo miDoc = m_DocType.GetConstructor(new Type[1] { typeof(System.String) });
                m_DocInstance = miDoc.Invoke(new object[1] { rawFile });
                PropertyInfo piDoc = m_DocType.GetProperty("Sections");
				// The Sections collection is walked with IEnumerable, as its element type is only
				// known through reflection.
				object sections = piDoc.GetValue( m_DocInstance, null );
				
				// this is for page sizing fix
	            foreach (object section in sections as System.Collections.IEnumerable) 
				{
                    // Each section's PageSetup is checked on its own, so only sections with a
                    // negative value are changed.
                    PropertyInfo piPageSetup = m_WordSectionType.GetProperty("PageSetup");
                    object pageSetup = piPageSetup.GetValue( section, null );
					
					PropertyInfo piTopMargin = m_PageSetupType.GetProperty("TopMargin");
					PropertyInfo piBottomMargin = m_PageSetupType.GetProperty("BottomMargin");
					PropertyInfo piLeftMargin = m_PageSetupType.GetProperty("LeftMargin");
					PropertyInfo piRightMargin = m_PageSetupType.GetProperty("RightMargin");
					PropertyInfo piPageWidth = m_PageSetupType.GetProperty("PageWidth");
					PropertyInfo piPageHeight = m_PageSetupType.GetProperty("PageHeight");

					// Values go through Convert.ToInt32, which rounds, so -0.4 becomes 0 and
					// leaves the section alone while -0.6 becomes -1 and resets it; one negative
					// value resets all six settings.
					if ((System.Convert.ToInt32( piTopMargin.GetValue(pageSetup, null)) < 0) ||
						(System.Convert.ToInt32( piBottomMargin.GetValue(pageSetup, null)) < 0) ||
						(System.Convert.ToInt32( piLeftMargin.GetValue(pageSetup, null)) < 0) ||
						(System.Convert.ToInt32( piRightMargin.GetValue(pageSetup, null)) < 0) ||
						(System.Convert.ToInt32( piPageWidth.GetValue(pageSetup, null)) < 0) ||
						(System.Convert.ToInt32( piPageHeight.GetValue(pageSetup, null)) < 0))
					{
						// issue 27262 - user margings negative causing spreading of pages.causing pdf viewing issues
						piTopMargin.SetValue(pageSetup, 18, null);      // quarter inch
						piBottomMargin.SetValue(pageSetup, 18, null);
						piLeftMargin.SetValue(pageSetup, 18, null);
						piRightMargin.SetValue(pageSetup, 18, null);
						piPageWidth.SetValue(pageSetup, 792, null);     // 11  inches, landscape
						piPageHeight.SetValue(pageSetup, 612, null);    // 8.5 inches, landscape
					}

				}

				// choose Doc save method
                object enumInst = System.Activator.CreateInstance( m_DocSaveTypeEnum);
                // "Doc" must be a member of the Words SaveFormat enum; this chooses the in-memory
                // format, not the final one.
                enumInst = System.Enum.Parse(m_DocSaveTypeEnum, "Doc");

				// The document is saved to this stream as Doc and a second document is built from
				// the same stream.
				using( MemoryStream ms = new MemoryStream() )
				{
					MethodInfo miSaveMem = m_DocType.GetMethod("Save", new Type[2] { typeof(System.IO.MemoryStream), m_DocSaveTypeEnum });
					miSaveMem.Invoke(m_DocInstance, new object[2] { ms, enumInst });

					ConstructorInfo miDocTemp = m_DocType.GetConstructor(new Type[1] { typeof(System.IO.MemoryStream) });
					// The final save below runs on this reloaded copy, not on m_DocInstance.
					object tempDoc = miDocTemp.Invoke(new object[1] { ms });

					miSaveMem = m_DocType.GetMethod("Save", new Type[1] { typeof(System.String) });
					// The final Save gets only the .pdf file name, with no explicit SaveFormat.
					miSaveMem.Invoke(tempDoc, new object[1] { fileName });

					return fileName;
				}

			}
			catch(Exception x)
			{
				if (File.Exists(fileName))
				{
					File.Delete(fileName);
				}
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(x, m_LogName, "Convert File to PDF");
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
				return fileName;
			}
		}
		/// <summary>This method is called to convert the raw html file to PDF and returns the full path and name of the converted file
		/// </summary>
		/// <param name="rawFile">full path of the raw html file name to convert.
		/// </param>
		private string ConvertHtmlToPDF(string rawFile)
		{           
			Logger.Trace(m_LogName, "a1");
			// Unlike ConvertDocFileToPDF, the output name ends in .tmp, and the save format is
			// named explicitly below.
			string fileName = System.IO.Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + ".tmp");
			Logger.Trace(m_LogName, "a2");
			try
			{
				Logger.Trace(m_LogName, "a3");
				ConstructorInfo miDoc = m_DocType.GetConstructor(new Type[1] { typeof(System.String) });
                m_DocInstance = miDoc.Invoke(new object[1] { rawFile });
                PropertyInfo piDoc = m_DocType.GetProperty("Sections");
				object sections = piDoc.GetValue( m_DocInstance, null );
				
				// choose Pdf save method
                object enumInst = System.Activator.CreateInstance( m_DocSaveTypeEnum);
                // The "Pdf" member of SaveFormat is parsed and passed to Save, so the .tmp name
                // does not decide the format.
                enumInst = System.Enum.Parse(m_DocSaveTypeEnum, "Pdf");

				MethodInfo miSave = m_DocType.GetMethod("Save", new Type[2] { typeof(System.String), m_DocSaveTypeEnum });
				// Saves straight from the loaded document; the Sections value read above is not
				// used afterwards.
				miSave.Invoke( m_DocInstance, new object[]{ fileName, enumInst });

				return fileName;
			}
			catch(Exception x)
			{
				if (File.Exists(fileName))
				{
					File.Delete(fileName);
				}
				bool showGUI = ExceptionHandling.ExceptionHandler.ShowGUI;
				ExceptionHandling.ExceptionHandler.ShowGUI = false;
				ExceptionHandling.ExceptionHandler.HandleException(x, m_LogName, "Convert File to PDF");
				ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
				
				m_Enabled = false;
				return fileName;
			}
		}

		private void ApplySecurity(object pages)
		{
			// Reads the Security value from the template generator and assigns it to the given
			// generator; it needs m_Instance built and must run before the generator is saved.
			PropertyInfo piSecurity = m_Type.GetProperty("Security");
			piSecurity.SetValue(pages, piSecurity.GetValue(m_Instance, null), null);
		}

		/// <summary>IMAGE CONVERSION
		/// </summary>
		private System.Windows.Media.Imaging.BitmapImage BitmapImageFromFile(string sFileName)
		{
			// The WPF image is set up between BeginInit and EndInit; setting UriSource only
			// between them is required by BitmapImage.
			BitmapImage bitmapImage = new BitmapImage();
			bitmapImage.BeginInit();
			Uri uri = new Uri("file://" + sFileName, UriKind.RelativeOrAbsolute);
			bitmapImage.UriSource = uri;
			bitmapImage.EndInit();
			return bitmapImage;
		}

		/// <summary>
		/// The image is re-encoded with an encoder chosen by its lower-case extension.
		/// An unlisted extension leaves encoder null and throws, which sends ConvertImageToPDF down
		/// its fallback path.
		/// </summary>
		private System.Drawing.Bitmap BitmapToBitmap(BitmapSource bitmap, string imgType, ref int imgWidth, ref int imgHeight)
		{
			// encoder stays null for extensions not listed, and the Frames access below then
			// throws.
			BitmapEncoder encoder = null;
			System.Drawing.Bitmap bmpFixed = null;
			System.Drawing.Bitmap bmpActual = null;
			using(MemoryStream mStream = new MemoryStream())
			{
				string format = imgType;
				// Matching is case-sensitive; ConvertImageToPDF lowers the extension first, so
				// ".TIF" arrives as ".tif".
				switch(format)
				{
					case ".bmp":
						encoder = new BmpBitmapEncoder();
						break;
					case ".gif":
						encoder = new GifBitmapEncoder();
						break;
					case ".jpeg":
					case ".jpg":
					case ".jp2":					
						encoder = new JpegBitmapEncoder();
						break;
					case ".png":
					case ".pcx":
						encoder = new PngBitmapEncoder();
						break;
					case ".tiff":
					case ".tif":
						encoder = new TiffBitmapEncoder();
						break;
				}

				// load the source image
				encoder.Frames.Add(BitmapFrame.Create(bitmap));
				// The re-encoded image is written into memory and read back by System.Drawing.
				encoder.Save(mStream);
				// fix the header
				bmpFixed = new System.Drawing.Bitmap(mStream);
				// fix the filled bits
				bmpActual = new System.Drawing.Bitmap(bmpFixed);
				// Width and height are reported in pixels from the re-read bitmap and size the PDF
				// page in ConvertImageToPDF.
				imgWidth = bmpFixed.Width;
				imgHeight = bmpFixed.Height;
			}
			// Returns the second bitmap, built from the first, so it does not depend on mStream,
			// which is disposed when the using block ends.
			return bmpActual;
		}

		private void BitmapToFile(System.Drawing.Bitmap bitmap, string sFileName)
		{
			// Resetting attributes to Normal clears a read-only flag on an existing file so Save
			// can overwrite it.
			if (File.Exists(sFileName))
			{
				File.SetAttributes(sFileName, FileAttributes.Normal);
			}

			string type = System.IO.Path.GetExtension(sFileName);

	        ImageFormat imFormat = null;
			// Matching is case-sensitive and covers ".jpg" but not ".jpeg" or ".tiff";
			// ConvertImageToPDF always passes a "_1.jpg" name, which selects Jpeg.
			switch (type)
			{
				case ".bmp":
					imFormat = ImageFormat.Bmp;
					break;
				case ".gif":
					imFormat = ImageFormat.Gif;
					break;
				case ".jpg":
					imFormat = ImageFormat.Jpeg;
					break;
				case ".png":
					imFormat = ImageFormat.Png;
					break;
				case ".tif":
					imFormat = ImageFormat.Tiff;
					break;
				case ".pcx":
					imFormat = ImageFormat.Png;
					break;
			}
			// Image.Save throws ArgumentNullException when imFormat is null, that is for any
			// extension not listed above.
			bitmap.Save(sFileName, imFormat);
		}
	}
}
