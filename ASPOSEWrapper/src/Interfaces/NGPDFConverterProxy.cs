/*
 * Converts text, image, Word-processing and HTML files to PDF by driving the Aspose PDF Generator
 * and Aspose Words assemblies through reflection. A constructor loads both assemblies from a
 * folder, resolves the needed types by full name, applies the license files and builds a template
 * generator whose Security object (copying disallowed) is later read back by ApplySecurity for
 * each newly created generator. ConvertFile maps an extension to DocumentTypes through
 * ResolveFileType and dispatches to a private converter. The ConvertImagesToPDF overloads place
 * each image in its own section of one shared document. A constructor must complete before any
 * conversion, and m_DocInstance is replaced by each Word or HTML conversion.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Globalization;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Media.Imaging;

namespace ASPOSEWrapper.Interfaces
{
    /// <summary>
    /// Proxy class wrapping the Aspose PDF Generator and Aspose Words libraries, loaded at run time
    /// </summary>
    public class NGPDFConverterProxy
    {
        #region Private Data

        //Log proxy member
        private const string _appSource = "ASPOSEWrapper";
        
        //Instance of the PDF generator
        private object m_Instance;
        /// <summary>
        /// Reflected PDF Generator document type, used to create a fresh generator in every
        /// conversion and to look up its Sections, Security and Save members; m_Instance above is
        /// the template built from it.
        /// </summary>
        private Type m_Type;
        /// <summary>
        /// Last Aspose Words Document loaded by ConvertDocFileToPDF or ConvertHtmlToPDF; each such
        /// call overwrites it, so it only ever reflects the most recent Word or HTML conversion.
        /// </summary>
        private object m_DocInstance;
        private Type m_DocType;
        /// <summary>
        /// Words SaveFormat enum type; its values are obtained with Enum.Parse by name ("Doc" or
        /// "Pdf") rather than by numeric value.
        /// </summary>
        private Type m_DocSaveTypeEnum;
        /// <summary>
        /// The Type fields from here on are resolved once by full name in the constructor;
        /// Assembly.GetType returns null for a name it cannot find, and that null only surfaces
        /// later when a member is looked up on it.
        /// </summary>
        private Type m_PdfSectionType;
        private Type m_PdfSectionsType;
        /// <summary>
        /// m_WordSectionType supplies the PageSetup property read in ConvertDocFileToPDF for each
        /// section of a Word document.
        /// </summary>
        private Type m_WordSectionType;
        private Type m_WordSectionsType;
        private Type m_PageSetupType;
        private Type m_PdfImageType;
        private Type m_PdfTextType;
        /// <summary>
        /// Resolved from the PDF assembly, not the Words one: it is the paragraph collection of a
        /// generator Section, whose Add method receives each Text or Image object.
        /// </summary>
        private Type m_DocParagraphsType;
        private Type m_PdfImageInfoType;
        private Type m_PdfImageFileTypeEnum;
        private Type m_PdfAlignmentTypeEnum;
        /// <summary>
        /// Set once by the constructor and readable through Enabled; the Stream-array overload of
        /// ConvertImagesToPDF sets it to false on failure, and nothing in this class sets it back
        /// to true.
        /// </summary>
        private bool m_Enabled;
        private string m_LogName;
        #endregion
        #region Constructor
        /// <summary>
        /// Constructor
        /// </summary>
        public NGPDFConverterProxy(string logName)
        {
            // Loads everything from the folder that holds this assembly, as computed by
            // GetExecutableFolder; any failure aborts construction, so no half-configured proxy
            // reaches the caller.
            try
            {
                m_LogName = logName;
                // Only the PDF assembly's presence is checked up front; a missing Aspose.Words.dll
                // fails inside Assembly.LoadFrom with its own exception instead of this message.
                if (!File.Exists(Path.Combine(GetExecutableFolder(false), "Aspose.Pdf.dll")))
                {

                    throw new Exception("Can not instantiate PDF Converter");
                }


                // The Words assembly is loaded first; its Document, SaveFormat, Section and
                // PageSetup types drive the DOC and HTML conversion paths.
                Assembly wordAssembly = System.Reflection.Assembly.LoadFrom
                (System.IO.Path.Combine(GetExecutableFolder(false), "Aspose.Words.dll"));
                m_DocType = wordAssembly.GetType("Aspose.Words.Document");
                m_DocSaveTypeEnum = wordAssembly.GetType("Aspose.Words.SaveFormat");
                m_WordSectionType = wordAssembly.GetType("Aspose.Words.Section");
                m_WordSectionsType = wordAssembly.GetType("Aspose.Words.Sections");
                m_PageSetupType = wordAssembly.GetType("Aspose.Words.PageSetup");

                Assembly PDFAssembly = System.Reflection.Assembly.LoadFrom
                (System.IO.Path.Combine(GetExecutableFolder(false), "Aspose.Pdf.dll"));
                // The generator Pdf type plus its section, image, text and enum types serve the
                // text and image conversion paths.
                m_Type = PDFAssembly.GetType("Aspose.Pdf.Generator.Pdf");
                m_PdfSectionType = PDFAssembly.GetType("Aspose.Pdf.Generator.Section");
                m_PdfSectionsType = PDFAssembly.GetType("Aspose.Pdf.Generator.Sections");
                m_PdfImageType = PDFAssembly.GetType("Aspose.Pdf.Generator.Image");
                m_PdfImageInfoType = PDFAssembly.GetType("Aspose.Pdf.Generator.ImageInfo");
                m_PdfImageFileTypeEnum = PDFAssembly.GetType("Aspose.Pdf.Generator.ImageFileType");
                m_PdfAlignmentTypeEnum = PDFAssembly.GetType("Aspose.Pdf.Generator.AlignmentType");
                m_PdfTextType = PDFAssembly.GetType("Aspose.Pdf.Generator.Text");
                m_DocParagraphsType = PDFAssembly.GetType("Aspose.Pdf.Generator.Paragraphs");
                // Template generator instance; conversions never save it, they only copy its
                // Security value onto their own instances.
                m_Instance = Activator.CreateInstance(m_Type);

                //Fix for convert to pdf licensing issue
                Type licensing = PDFAssembly.GetType("Aspose.Pdf.License");
                // The license is applied through reflection with SetLicense(string) and a .lic
                // file beside the assembly; since MethodInfo.Invoke is used, an error raised
                // inside SetLicense arrives wrapped in a TargetInvocationException.
                object objLicense = Activator.CreateInstance(licensing);
                MethodInfo licenseMethod = licensing.GetMethod("SetLicense", new Type[] { typeof(string) });
                licenseMethod.Invoke(objLicense, new object[] { Path.Combine(GetExecutableFolder(false), "Aspose.Pdf.lic") });

                // Same licensing step for Aspose Words, with its own .lic file in the same folder.
                Type wlicensing = wordAssembly.GetType("Aspose.Words.License");
                object wObjLicense = Activator.CreateInstance(wlicensing);
                MethodInfo wlicenseMethod = wlicensing.GetMethod("SetLicense", new Type[] { typeof(string) });
                wlicenseMethod.Invoke(wObjLicense, new object[] { Path.Combine(GetExecutableFolder(false), "Aspose.Words.lic") });

                object[] props = m_Type.GetProperties();

                // These two generator flags are set on the template instance only; the per-call
                // generators created in the conversion methods start with the library defaults for
                // them.
                PropertyInfo pinfo = m_Type.GetProperty("IsImagesInXmlDeleteNeeded");
                pinfo.SetValue(m_Instance, true, null);
                pinfo = m_Type.GetProperty("IsTruetypeFontMapCached");
                pinfo.SetValue(m_Instance, true, null);

                // Enabled requires both the template generator and the Words Document type; it is
                // computed before the security setup, but a failure in that setup still propagates
                // out of the constructor.
                m_Enabled = (m_Instance != null) && (m_DocType != null);

                // The copy-protection object is set on the generator instance m_Instance; the
                // conversion methods below create fresh generator objects through Activator and
                // copy only its Security setting onto them.
                Type AsposeSecurity = PDFAssembly.GetType("Aspose.Pdf.Generator.Security");
                // One Security object with IsCopyingAllowed set to false is attached to the
                // template, so that ApplySecurity can later read it from m_Instance.
                object objSecurity = Activator.CreateInstance(AsposeSecurity);
                pinfo = AsposeSecurity.GetProperty("IsCopyingAllowed");
                pinfo.SetValue(objSecurity, false, null);

                pinfo = m_Type.GetProperty("Security");
                pinfo.SetValue(m_Instance, objSecurity, null);

            }
            catch (Exception ex)
            {
                // Every loading, licensing or property-setting error propagates to the caller.
                throw ex;
            }
        }
        /// <summary>
        /// Constructor
        /// </summary>
        public NGPDFConverterProxy(string path, string logName)
        {
            // Same steps as the other constructor, but both assemblies and both .lic files are
            // taken from the given folder instead of the folder of this assembly.
            try
            {
                m_LogName = logName;
                // path must be a directory that holds Aspose.Pdf.dll, Aspose.Words.dll and the two
                // .lic files; Path.Combine joins the file names onto it.
                if (!File.Exists(Path.Combine(path, "Aspose.Pdf.dll")))
                {

                    throw new Exception("Can not instantiate PDF Converter");
                }


                Assembly wordAssembly = System.Reflection.Assembly.LoadFrom
                (System.IO.Path.Combine(path, "Aspose.Words.dll"));
                m_DocType = wordAssembly.GetType("Aspose.Words.Document");
                m_DocSaveTypeEnum = wordAssembly.GetType("Aspose.Words.SaveFormat");
                m_WordSectionType = wordAssembly.GetType("Aspose.Words.Section");
                m_WordSectionsType = wordAssembly.GetType("Aspose.Words.Sections");
                m_PageSetupType = wordAssembly.GetType("Aspose.Words.PageSetup");

                Assembly PDFAssembly = System.Reflection.Assembly.LoadFrom
                (System.IO.Path.Combine(path, "Aspose.Pdf.dll"));
                m_Type = PDFAssembly.GetType("Aspose.Pdf.Generator.Pdf");
                m_PdfSectionType = PDFAssembly.GetType("Aspose.Pdf.Generator.Section");
                m_PdfSectionsType = PDFAssembly.GetType("Aspose.Pdf.Generator.Sections");
                m_PdfImageType = PDFAssembly.GetType("Aspose.Pdf.Generator.Image");
                m_PdfImageInfoType = PDFAssembly.GetType("Aspose.Pdf.Generator.ImageInfo");
                m_PdfImageFileTypeEnum = PDFAssembly.GetType("Aspose.Pdf.Generator.ImageFileType");
                m_PdfAlignmentTypeEnum = PDFAssembly.GetType("Aspose.Pdf.Generator.AlignmentType");
                m_PdfTextType = PDFAssembly.GetType("Aspose.Pdf.Generator.Text");
                m_DocParagraphsType = PDFAssembly.GetType("Aspose.Pdf.Generator.Paragraphs");
                // Template generator for this instance; only its Security value is later copied
                // onto working generators.
                m_Instance = Activator.CreateInstance(m_Type);

                //Fix for convert to pdf licensing issue
                Type licensing = PDFAssembly.GetType("Aspose.Pdf.License");
                object objLicense = Activator.CreateInstance(licensing);
                MethodInfo licenseMethod = licensing.GetMethod("SetLicense", new Type[] { typeof(string) });
                licenseMethod.Invoke(objLicense, new object[] { Path.Combine(path, "Aspose.Pdf.lic") });

                Type wlicensing = wordAssembly.GetType("Aspose.Words.License");
                object wObjLicense = Activator.CreateInstance(wlicensing);
                MethodInfo wlicenseMethod = wlicensing.GetMethod("SetLicense", new Type[] { typeof(string) });
                wlicenseMethod.Invoke(wObjLicense, new object[] { Path.Combine(path, "Aspose.Words.lic") });

                object[] props = m_Type.GetProperties();

                PropertyInfo pinfo = m_Type.GetProperty("IsImagesInXmlDeleteNeeded");
                pinfo.SetValue(m_Instance, true, null);
                pinfo = m_Type.GetProperty("IsTruetypeFontMapCached");
                pinfo.SetValue(m_Instance, true, null);

                // Same rule as the first constructor: Enabled needs both the generator instance
                // and the Words Document type.
                m_Enabled = (m_Instance != null) && (m_DocType != null);

                Type AsposeSecurity = PDFAssembly.GetType("Aspose.Pdf.Generator.Security");
                object objSecurity = Activator.CreateInstance(AsposeSecurity);
                pinfo = AsposeSecurity.GetProperty("IsCopyingAllowed");
                pinfo.SetValue(objSecurity, false, null);

                // The Security object is stored on the template so ApplySecurity can read it back.
                pinfo = m_Type.GetProperty("Security");
                pinfo.SetValue(m_Instance, objSecurity, null);

            }
            catch (Exception ex)
            {
                // Any failure during construction propagates to the caller.
                throw ex;
            }
        }
        #endregion
        #region Public Methods
        /// <summary>
        /// Whether the converter libraries were loaded and the proxy is usable
        /// </summary>
        public bool Enabled
        {
            // Reports the state set by the constructor, later cleared if a Stream-array image
            // conversion fails.
            get { return m_Enabled; }
        }
        /// <summary>
        /// converts Text file to PDF document
        /// </summary>
        /// <param name="tempFileName"></param>
        /// <param name="rawFile"></param>
        /// <returns></returns>
        private string ConvertTextToPDF(
            string tempFileName,
             string rawFile)
        {
            // Reads the whole text file as a single string and places it in one Text paragraph of
            // one section, then saves the generator to tempFileName and returns that same path.
            try
            {
                // StreamReader with no encoding argument decodes as UTF-8 unless a byte order mark
                // indicates another encoding.
                using (System.IO.TextReader rd =
                        new System.IO.StreamReader(rawFile))
                {
                    // A fresh generator per call keeps sections from earlier conversions out of
                    // this output; Security is attached before any content is added.
                    object objPdf = Activator.CreateInstance(m_Type);
                    ApplySecurity(objPdf);

                    PropertyInfo pinfo = m_Type.GetProperty("Sections");
                    object secs = pinfo.GetValue(objPdf, null);
                    // The parameterless Sections.Add overload is selected explicitly and returns
                    // the new section that the text is appended to.
                    MethodInfo minfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
                    object secsRet = minfo.Invoke(secs, null);

                    // Activator picks the Text constructor that matches a single string argument,
                    // here the complete file contents.
                    object ret = Activator.CreateInstance(m_PdfTextType, rd.ReadToEnd());

                    pinfo = m_PdfSectionType.GetProperty("Paragraphs");
                    object secsParagraphs = pinfo.GetValue(secsRet, null);
                    minfo = m_DocParagraphsType.GetMethod("Add");
                    minfo.Invoke(secsParagraphs, new object[] { ret });

                    // Save(string) is picked by its exact parameter list so the generator writes
                    // straight to the caller's path.
                    minfo = m_Type.GetMethod("Save", new Type[] { typeof(string) });
                    minfo.Invoke(objPdf, new Object[] { tempFileName });

                }
            }
            catch (Exception ex)
            {
                // Reader, reflection and save errors all propagate; the using block has already
                // closed the file handle by then.
                throw ex;
            }

            // The returned path is the one the caller supplied, now holding the PDF.
            return tempFileName;
        }

        /// <summary>
        /// converts Image to PDF file
        /// </summary>
        /// <param name="tempFileName"></param>
        /// <param name="rawFile"></param>
        /// <param name="docType"></param>
        /// <returns></returns>
        private string ConvertImageToPDF(
            string tempFileName,
            string rawFile,
            DocumentTypes docType)
        {
            // tempImg starts as rawFile and becomes the path of a JPEG re-encoding when that step
            // is attempted; comparing it with rawFile afterwards tells whether the re-encoding
            // succeeded.
            string tempImg = string.Empty;
            try
            {
                tempImg = rawFile;

                // One generator, one section and one image per call; Security is copied from the
                // template before saving.
                object objPdf = Activator.CreateInstance(m_Type);
                ApplySecurity(objPdf);

                PropertyInfo pinfo = m_Type.GetProperty("Sections");
                object objSections = pinfo.GetValue(objPdf, null);
                MethodInfo minfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
                object objSection = minfo.Invoke(objSections, null);

                // The Image is constructed with its owning section as the constructor argument and
                // is then also added to that section's paragraphs.
                object objImage = Activator.CreateInstance(m_PdfImageType, objSection);
                pinfo = m_PdfImageType.GetProperty("ImageInfo");
                int imgWidth = 0;
                int imgHeight = 0;
                // Any failure while re-encoding is swallowed; rawFile then still points at the
                // original file and imgWidth and imgHeight stay 0, so the page size is left at the
                // generator's default and the image is declared with docType's type.
                try
                {
                    // Builds the path of the re-encoded copy beside the source, e.g.
                    // C:\in\scan.tif becomes C:\in\scan_1.jpg; the ".jpg" extension makes
                    // BitmapToFile write JPEG whatever the input format.
                    tempImg = Path.GetDirectoryName(rawFile) + Path.DirectorySeparatorChar + Path.GetFileNameWithoutExtension(rawFile) + "_1.jpg";
                    // The image is decoded with WPF, re-encoded in memory with an encoder chosen
                    // by the lower-cased source extension, and read back by GDI+ to obtain pixel
                    // width and height.
                    BitmapImage bmi = BitmapImageFromFile(rawFile);
                    string imgType = Path.GetExtension(rawFile).ToLowerInvariant();
                    Bitmap bitmap = BitmapToBitmap(bmi, imgType, ref imgWidth, ref imgHeight);
                    BitmapToFile(bitmap, tempImg);
                    // Only when every step succeeds does rawFile point at the JPEG copy, which
                    // makes rawFile equal tempImg below.
                    rawFile = tempImg;
                }
                catch
                {
                }

                PropertyInfo infoFileName = m_PdfImageInfoType.GetProperty("File");
                infoFileName.SetValue(
                    pinfo.GetValue(objImage, null),
                    rawFile,
                    null);

                // If re-encoding succeeded, the copy is always JPEG, so "Jpeg" is used; otherwise
                // docType decides, e.g. a failed TIFF gives "Tiff" and any type not listed gives
                // "Jpeg".
                string strType = (rawFile == tempImg) ? "Jpeg" : docType == DocumentTypes.BMP ? "Bmp" : docType == DocumentTypes.GIF ? "Gif" : docType == DocumentTypes.TIFF ? "Tiff" : "Jpeg";

                // Page size is set to the image's pixel dimensions only when both are known, e.g.
                // a 1200 by 800 image gives PageWidth 1200 and PageHeight 800; otherwise the
                // section keeps its default page size.
                if (imgWidth > 0 && imgHeight > 0)
                {
                    var objPageInfo = objSection.GetType().GetProperty("PageInfo").GetValue(objSection, null);
                    var pgWidth = objPageInfo.GetType().GetProperty("PageWidth");
                    pgWidth.SetValue(objPageInfo, imgWidth, null);
                    pgWidth = objPageInfo.GetType().GetProperty("PageHeight");
                    pgWidth.SetValue(objPageInfo, imgHeight, null);
                }
                // CreateInstance on an enum type yields its default value, which Enum.Parse
                // replaces at once; the parse is case-sensitive and throws ArgumentException for a
                // name the enum lacks.
                object objImageFileType = Activator.CreateInstance(m_PdfImageFileTypeEnum);
                objImageFileType = Enum.Parse(
               m_PdfImageFileTypeEnum, strType);


                infoFileName = m_PdfImageInfoType.GetProperty("ImageFileType");
                infoFileName.SetValue(
                    pinfo.GetValue(objImage, null),
                    objImageFileType,
                    null);

                // The image becomes content only when it is added to the section's Paragraphs
                // collection.
                pinfo = m_PdfSectionType.GetProperty("Paragraphs");
                object objParagraphs = pinfo.GetValue(objSection, null);
                minfo = m_DocParagraphsType.GetMethod("Add");
                minfo.Invoke(objParagraphs, new object[] { objImage });

                // Saving must happen before the cleanup below, because the generator reads the
                // image from the path stored in ImageInfo.File.
                minfo = m_Type.GetMethod("Save", new Type[] { typeof(string) });
                minfo.Invoke(objPdf, new Object[] { tempFileName });

                // Cleanup errors are ignored so that a locked temporary image does not fail a
                // conversion whose PDF is already written.
                try
                {
                    if (System.IO.File.Exists(tempImg))
                        System.IO.File.Delete(tempImg);
                }
                catch
                {
                }
            }
            catch (Exception ex)
            {
                // Conversion errors outside the inner re-encoding block propagate to the caller.
                throw ex;
            }

            return tempFileName;
        }
        /// <summary>
        /// converts set of images to ONE PDF document
        /// </summary>
        /// <param name="rawFiles"></param>
        /// <param name="docType"></param>
        /// <returns></returns>
        public string ConvertImagesToPDF(string[] rawFiles, DocumentTypes docType)
        {
            // Path.GetTempFileName creates an empty file and returns its path; that file becomes
            // the output and is deleted again if conversion fails.
            string tempFile = System.IO.Path.GetTempFileName();
            try
            {
                object objPdf = Activator.CreateInstance(m_Type);
                ApplySecurity(objPdf);
                // Each image gets its own new section; an empty array produces a PDF saved with no
                // sections.
                for (int i = 0; i < rawFiles.Length; i++)
                {
                    PropertyInfo pinfo = m_Type.GetProperty("Sections");
                    object objSections = pinfo.GetValue(objPdf, null);
                    MethodInfo minfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
                    object objSection = minfo.Invoke(objSections, null);

                    object objImage = Activator.CreateInstance(m_PdfImageType, objSection);
                    pinfo = m_PdfImageType.GetProperty("ImageInfo");
                    // The image is read from its path, and the same path is also stored as its
                    // title.
                    PropertyInfo infoFileName = m_PdfImageInfoType.GetProperty("File");

                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        rawFiles[i],
                        null);
                    infoFileName = m_PdfImageInfoType.GetProperty("Title");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        rawFiles[i],
                        null);
                    // Both the ImageInfo FixWidth and the Image ImageWidth are set to 500 for
                    // every image.
                    infoFileName = m_PdfImageInfoType.GetProperty("FixWidth");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        500,
                        null);

                    infoFileName = m_PdfImageType.GetProperty("ImageWidth");
                    infoFileName.SetValue(
                        objImage,
                        500,
                        null);



                    string strType = "Jpeg";

                    // One docType applies to all files; any DocumentTypes value other than the
                    // four listed keeps "Jpeg".
                    switch (docType)
                    {
                        case DocumentTypes.BMP:
                            strType = "Bmp";
                            break;
                        case DocumentTypes.GIF:
                            strType = "Gif";
                            break;
                        case DocumentTypes.JPG:
                            strType = "Jpeg";
                            break;
                        case DocumentTypes.TIFF:
                            strType = "Tiff";
                            break;
                    }
                    // The enum default from CreateInstance is replaced by the parsed name; the
                    // value must exist in the generator's ImageFileType enum or Enum.Parse throws.
                    object objEnum = Activator.CreateInstance(m_PdfImageFileTypeEnum);
                    objEnum = Enum.Parse(
                   m_PdfImageFileTypeEnum, strType);


                    infoFileName = m_PdfImageInfoType.GetProperty("ImageFileType");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        objEnum,
                        null);

                    // Every image is centered through the generator's AlignmentType value
                    // "Center".
                    objEnum = Enum.Parse(m_PdfAlignmentTypeEnum, "Center");
                    infoFileName = m_PdfImageInfoType.GetProperty("Alignment");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        objEnum,
                        null);

                    pinfo = m_PdfSectionType.GetProperty("Paragraphs");
                    object objParagraphs = pinfo.GetValue(objSection, null);
                    minfo = m_DocParagraphsType.GetMethod("Add");
                    minfo.Invoke(objParagraphs, new object[] { objImage });
                }
                // The document is saved once, after all sections are built, into the temp file
                // created at the start.
                MethodInfo oinfo = m_Type.GetMethod("Save", new Type[] { typeof(string) });
                oinfo.Invoke(objPdf, new Object[] { tempFile });
            }
            catch (Exception ex)
            {
                // On failure the partially written temp file is removed before the exception
                // propagates.
                if (System.IO.File.Exists(tempFile))
                {
                    System.IO.File.Delete(tempFile);
                }
                tempFile = string.Empty;
                throw ex;
            }
            return tempFile;
        }
        /// <summary>
        /// converts set of images to ONE PDF document
        /// </summary>
        /// <param name="rawFiles"></param>
        /// <param name="docTypes"></param>
        /// <returns></returns>
        public string ConvertImagesToPDF(Stream[] rawFiles, DocumentTypes[] docTypes)
        {
            // Output goes to a newly created temp file whose path is returned; unlike the
            // string-array overload, that file is not deleted here on failure.
            string tempFile = System.IO.Path.GetTempFileName();

            try
            {
                object objPdf = Activator.CreateInstance(m_Type);
                ApplySecurity(objPdf);
                // docTypes is indexed in parallel with rawFiles, so it needs at least as many
                // entries; a shorter array throws IndexOutOfRangeException inside the try.
                for (int i = 0; i < rawFiles.Length; i++)
                {
                    PropertyInfo pinfo = m_Type.GetProperty("Sections");
                    object objSections = pinfo.GetValue(objPdf, null);
                    MethodInfo minfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
                    object objSection = minfo.Invoke(objSections, null);

                    object objImage = Activator.CreateInstance(m_PdfImageType, objSection);
                    pinfo = m_PdfImageType.GetProperty("ImageInfo");
                    // The image data comes from ImageStream instead of a file path, so each stream
                    // must stay open and readable until Save below runs.
                    PropertyInfo infoFileName = m_PdfImageInfoType.GetProperty("ImageStream");

                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        rawFiles[i],
                        null);
                    infoFileName = m_PdfImageInfoType.GetProperty("FixWidth");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        500,
                        null);

                    infoFileName = m_PdfImageType.GetProperty("ImageWidth");
                    infoFileName.SetValue(
                        objImage,
                        500,
                        null);



                    string strType = "Jpeg";
                    // Each stream has its own type; values other than the four listed fall back to
                    // "Jpeg".
                    switch (docTypes[i])
                    {
                        case DocumentTypes.BMP:
                            strType = "Bmp";
                            break;
                        case DocumentTypes.GIF:
                            strType = "Gif";
                            break;
                        case DocumentTypes.JPG:
                            strType = "Jpeg";
                            break;
                        case DocumentTypes.TIFF:
                            strType = "Tiff";
                            break;
                    }
                    object objEnum = Activator.CreateInstance(m_PdfImageFileTypeEnum);
                    objEnum = Enum.Parse(
                   m_PdfImageFileTypeEnum, strType);


                    infoFileName = m_PdfImageInfoType.GetProperty("ImageFileType");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        objEnum,
                        null);

                    objEnum = Enum.Parse(m_PdfAlignmentTypeEnum, "Center");
                    infoFileName = m_PdfImageInfoType.GetProperty("Alignment");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        objEnum,
                        null);

                    pinfo = m_PdfSectionType.GetProperty("Paragraphs");
                    object objParagraphs = pinfo.GetValue(objSection, null);
                    minfo = m_DocParagraphsType.GetMethod("Add");
                    minfo.Invoke(objParagraphs, new object[] { objImage });
                }
                // One save writes all sections built in the loop.
                MethodInfo oinfo = m_Type.GetMethod("Save", new Type[] { typeof(string) });
                oinfo.Invoke(objPdf, new Object[] { tempFile });
            }
            catch (Exception ex)
            {
                // A failure here disables the proxy for the rest of its life, as Enabled then
                // returns false.
                m_Enabled = false;
                throw ex;
            }

            return tempFile;
        }
        /// <summary>
        /// Stream version of ConvertImagesToPDF
        /// </summary>
        /// <param name="rawFiles"></param>
        /// <param name="docTypes"></param>
        /// <returns></returns>
        public byte[] ConvertImagesToPDFStream(Stream[] rawFiles, DocumentTypes[] docTypes)
        {

            // Builds the PDF in a temp file through the Stream-array overload; if that throws, the
            // exception propagates and nothing is read.
            string strTempFile = ConvertImagesToPDF(rawFiles, docTypes);

            //Open a stream and read content of the file.
            byte[] bContent = null;
            // The file is opened read-only and its entire length is read into one array.
            using (FileStream fs = new FileStream(strTempFile, FileMode.Open, FileAccess.Read))
            using (BinaryReader br = new BinaryReader(fs))
            {
                long numBytes = new FileInfo(strTempFile).Length;
                bContent = br.ReadBytes((int)numBytes);
            }
            // Deletion runs after the using blocks have closed the file, so the delete does not
            // meet the still-open handle.
            File.Delete(strTempFile);
            return bContent;
        }

        /// <summary>
        /// converts set of image files to ONE PDF document
        /// </summary>
        /// <param name="tempFileName"></param>
        /// <param name="rawFiles"></param>
        /// <param name="docType"></param>
        /// <returns></returns>
        public string ConvertImagesToPDF(string tempFileName, string[] rawFiles, string docType = null )
        {
            // Writes the combined PDF to the caller's path rather than to a new temp file; no
            // Title is set on the images here.
            try
            {
                object objPdf = Activator.CreateInstance(m_Type);
                ApplySecurity(objPdf);
                for (int i = 0; i < rawFiles.Length; i++)
                {
                    PropertyInfo pinfo = m_Type.GetProperty("Sections");
                    object objSections = pinfo.GetValue(objPdf, null);
                    MethodInfo minfo = m_PdfSectionsType.GetMethod("Add", System.Type.EmptyTypes);
                    object objSection = minfo.Invoke(objSections, null);

                    object objImage = Activator.CreateInstance(m_PdfImageType, objSection);
                    pinfo = m_PdfImageType.GetProperty("ImageInfo");
                    PropertyInfo infoFileName = m_PdfImageInfoType.GetProperty("File");

                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        rawFiles[i],
                        null);
                    infoFileName = m_PdfImageInfoType.GetProperty("FixWidth");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        500,
                        null);

                    infoFileName = m_PdfImageType.GetProperty("ImageWidth");
                    infoFileName.SetValue(
                        objImage,
                        500,
                        null);

                    // The image type is taken per file: docType when given, otherwise the file's
                    // extension, e.g. docType null and "a.TIF" gives "TIF" and so Tiff, while
                    // docType " jpg " gives Jpeg for every file.
                    string strType = System.IO.Path.GetExtension(rawFiles[i]);
                    string outputType = "Jpeg";
                    // With no docType and a file without an extension, GetExtension returns an
                    // empty string and the switch is skipped, leaving "Jpeg".
                    if (!string.IsNullOrEmpty(docType) || !string.IsNullOrEmpty(strType))
                    {
                        // docType, or the file extension when docType is empty, is matched
                        // case-insensitively. Unlisted types keep the Jpeg default.
                        switch ((string.IsNullOrEmpty(docType) ? strType.TrimStart('.') : docType).Trim().ToUpper())
                        {
                            case "BMP":
                                outputType = "Bmp";
                                break;
                            case "GIF":
                                outputType = "Gif";
                                break;
                            case "JPEG":
                            case "JPG":
                                outputType = "Jpeg";
                                break;
                            case "TIFF":
                            case "TIF":
                                outputType = "Tiff";
                                break;

                        }
                    }
                    object objEnum = Activator.CreateInstance(m_PdfImageFileTypeEnum);
                    objEnum = Enum.Parse(
                   m_PdfImageFileTypeEnum, outputType);


                    infoFileName = m_PdfImageInfoType.GetProperty("ImageFileType");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        objEnum,
                        null);

                    objEnum = Enum.Parse(m_PdfAlignmentTypeEnum, "Center");
                    infoFileName = m_PdfImageInfoType.GetProperty("Alignment");
                    infoFileName.SetValue(
                        pinfo.GetValue(objImage, null),
                        objEnum,
                        null);

                    pinfo = m_PdfSectionType.GetProperty("Paragraphs");
                    object objParagraphs = pinfo.GetValue(objSection, null);
                    minfo = m_DocParagraphsType.GetMethod("Add");
                    minfo.Invoke(objParagraphs, new object[] { objImage });
                }
                // Save is called once after every image has its own section.
                MethodInfo oinfo = m_Type.GetMethod("Save", new Type[] { typeof(string) });
                oinfo.Invoke(objPdf, new Object[] { tempFileName });
            }
            catch (Exception ex)
            {
                // Errors propagate, and no cleanup of tempFileName is done here.
                throw ex;
            }

            return tempFileName;
        }

        /// <summary>
        /// Converts File to PDF
        /// </summary>
        /// <param name="tempFileName"></param>
        /// <param name="rawFile"></param>
        /// <param name="extension"></param>
        /// <returns></returns>
        public string ConvertFile(
            string tempFileName,
            string rawFile,
            string extension)
        {
            // ResolveFileType throws for an unrecognized extension, so an unsupported type fails
            // before any file is touched.
            DocumentTypes docType = ResolveFileType(extension);
            switch (docType)
            {
                case DocumentTypes.PCX:
                case DocumentTypes.JP2:
                    {
                        // PCX and JP2 go through an external image viewer proxy loaded from an
                        // "ImageGear" subfolder; GetExecutableFolder(true) already ends in a
                        // separator, so the name is appended directly.
                        ASPOSEWrapper.Interop.INGImageViewerProxy workerProxy = null;
                        try
                        {
                            workerProxy = ASPOSEWrapper.Interop.NGImageViewerProxy.CreateImageViewerProxy(NGPDFConverterProxy.GetExecutableFolder(true) + "ImageGear");
                            // rawFile is passed as both arguments of ConvertToBitmap.
                            workerProxy.ConvertToBitmap(rawFile, rawFile);
                        }
                        finally
                        {
                            // The worker proxy is disposed even if creation succeeded but the
                            // conversion threw.
                            if (workerProxy != null)
                            {
                                workerProxy.Dispose();
                            }
                        }
                        //These formats are converted to bitmap first and then converted to PDF.
                        return ConvertImageToPDF(tempFileName, rawFile, DocumentTypes.BMP);
                    }
                case DocumentTypes.JPG:
                case DocumentTypes.GIF:
                case DocumentTypes.BMP:
                case DocumentTypes.TIFF:
                    // The four directly supported image types go through ConvertImageToPDF with
                    // their own type for the fallback case.
                    return ConvertImageToPDF(tempFileName, rawFile, docType);
                case DocumentTypes.DOC:
                case DocumentTypes.DOCX:
                case DocumentTypes.RTF:
                case DocumentTypes.WRD:
                case DocumentTypes.HED:
                    // All Word-processing variants share the Words round-trip in
                    // ConvertDocFileToPDF.
                    return ConvertDocFileToPDF(tempFileName, rawFile);
                case DocumentTypes.HTML:
                    // HTML ignores tempFileName and returns the path of a new GUID-named .tmp file
                    // in the system temp folder, so the caller must use the returned path.
                    return ConvertHtmlToPDF(rawFile);
                case DocumentTypes.TXT:
                case DocumentTypes.ASC:
                    return ConvertTextToPDF(tempFileName, rawFile);
                case DocumentTypes.PDF:
                    // A PDF input is copied unchanged, overwriting tempFileName; the template
                    // Security is not applied on this path.
                    File.Copy(rawFile, tempFileName, true);
                    break;
                default:
                    return ConvertDocFileToPDF(tempFileName, rawFile);
            }
            return tempFileName;
        }
        /// <summary>
        /// converts Doc file to PDF document
        /// </summary>
        /// <param name="tempFileName"></param>
        /// <param name="rawFile"></param>
        /// <returns></returns>
        private string ConvertDocFileToPDF(
            string tempFileName,
             string rawFile)
        {
            // Loads the file as a Words Document, repairs sections whose page setup has a negative
            // value, saves it as Doc into memory, reloads that copy and saves it to tempFileName;
            // the generator Security is not applied on this path.
            try
            {

                ConstructorInfo constructor = m_DocType.GetConstructor(new Type[] { typeof(string) });
                m_DocInstance = constructor.Invoke(new Object[] { rawFile });
                PropertyInfo pinfo = m_DocType.GetProperty("Sections");
                object secs = pinfo.GetValue(m_DocInstance, null);

                // Sections is enumerated through the non-generic IEnumerable because its element
                // type is known only through reflection.
                foreach (object sec in secs as System.Collections.IEnumerable)
                {
                    pinfo = m_WordSectionType.GetProperty("PageSetup");
                    object pageSetups = pinfo.GetValue(sec, null);

                    var topMargin = m_PageSetupType.GetProperty("TopMargin");
                    var botMargin = m_PageSetupType.GetProperty("BottomMargin");
                    var leftMargin = m_PageSetupType.GetProperty("LeftMargin");
                    var rightMargin = m_PageSetupType.GetProperty("RightMargin");
                    var pgWidth = m_PageSetupType.GetProperty("PageWidth");
                    var pgHeight = m_PageSetupType.GetProperty("PageHeight");

                    // Each value is rounded to the nearest integer before the test, so e.g. a
                    // margin of -0.4 becomes 0 and does not trigger the reset, while -0.6 becomes
                    // -1 and does.
                    if (Convert.ToInt32(topMargin.GetValue(pageSetups, null)) < 0 ||
                        Convert.ToInt32(botMargin.GetValue(pageSetups, null)) < 0 ||
                        Convert.ToInt32(leftMargin.GetValue(pageSetups, null)) < 0 ||
                        Convert.ToInt32(rightMargin.GetValue(pageSetups, null)) < 0 ||
                        Convert.ToInt32(pgWidth.GetValue(pageSetups, null)) < 0 ||
                        Convert.ToInt32(pgHeight.GetValue(pageSetups, null)) < 0)
                    {
                        // All six values are replaced together, so one negative value also
                        // discards the section's other original margins and page size.
                        topMargin.SetValue(pageSetups, 18, null);
                        botMargin.SetValue(pageSetups, 18, null);
                        leftMargin.SetValue(pageSetups, 18, null);
                        rightMargin.SetValue(pageSetups, 18, null);
                        pgWidth.SetValue(pageSetups, 792, null);
                        pgHeight.SetValue(pageSetups, 612, null);
                    }
                }

                // Format is parsed by name from the Words SaveFormat enum; the CreateInstance
                // default is overwritten at once.
                object format = Activator.CreateInstance(m_DocSaveTypeEnum);
                format = Enum.Parse(
                m_DocSaveTypeEnum, "Doc");
                // The document is written as Doc into memory and a new Document is built from that
                // stream before the final save.
                MemoryStream m = new MemoryStream();
                MethodInfo saveMethod = m_DocType.GetMethod("Save", new Type[] { typeof(MemoryStream), m_DocSaveTypeEnum });
                saveMethod.Invoke(m_DocInstance, new object[] { m, format });

                constructor = m_DocType.GetConstructor(new Type[] { typeof(MemoryStream) });
                object obj = constructor.Invoke(new object[] { m });
                // The final save uses the single-string Save overload on the reloaded copy and
                // writes to the caller's path.
                saveMethod = m_DocType.GetMethod("Save", new Type[] { typeof(string) });
                saveMethod.Invoke(obj, new object[] { tempFileName });
            }
            catch (Exception ex)
            {
                // Load, page-setup and save errors propagate to the caller.
                throw ex;
            }

            return tempFileName;
        }

        private string ConvertHtmlToPDF(string rawFile)
        {
            // The output path is unique per call through a new GUID and lives in the system temp
            // folder, independent of any caller-supplied path.
            string strTempFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + ".tmp");
            try
            {

                ConstructorInfo constructor = m_DocType.GetConstructor(new Type[] { typeof(string) });
                m_DocInstance = constructor.Invoke(new Object[] { rawFile });
                PropertyInfo pinfo = m_DocType.GetProperty("Sections");
                object secs = pinfo.GetValue(m_DocInstance, null);

                object format = Activator.CreateInstance(m_DocSaveTypeEnum);
                // The HTML document is saved directly to PDF with the Words library rather than
                // through the PDF generator.
                format = Enum.Parse(
                    m_DocSaveTypeEnum, "Pdf");
                MethodInfo saveMethod = m_DocType.GetMethod("Save", new Type[] { typeof(string), m_DocSaveTypeEnum });
                saveMethod.Invoke(m_DocInstance, new object[] { strTempFile, format });
            }
            catch (Exception ex)
            {
                // Load and save errors propagate; the GUID path is never returned in that case.
                throw ex;
            }

            return strTempFile;
        }


        /// <summary>
        /// Copies the template's Security value onto a working generator; each generator-based
        /// conversion calls this right after creating its generator and before saving.
        /// </summary>
        private void ApplySecurity(object objPdf)
        {
            PropertyInfo secInfo = m_Type.GetProperty("Security");
            secInfo.SetValue(objPdf, secInfo.GetValue(m_Instance, null), null);
        }

        /// <summary>
        /// Loads a BitmapImage from a file
        /// </summary>
        /// <param name="sFileName"></param>
        /// <returns></returns>
        private BitmapImage BitmapImageFromFile(string sFileName)
        {
            BitmapImage bmi = new BitmapImage();

            bmi.BeginInit();
            Uri source = new Uri("file://" + sFileName, UriKind.RelativeOrAbsolute);
            bmi.UriSource = source;
            bmi.EndInit();
            return bmi;
        }

        /// <summary>
        /// Convert from BitmapSource to System.Drawing.Bitmap
        /// </summary>
        /// <param name="bitmap"></param>
        /// <param name="imgType"></param>
        /// <param name="imgWidth"></param>
        /// <param name="imgHeight"></param>
        /// <returns></returns>
        private System.Drawing.Bitmap BitmapToBitmap(BitmapSource bitmap, string imgType, ref int imgWidth, ref int imgHeight)
        {
            // Encodes the WPF image into memory with an encoder chosen by extension, reads that
            // back with GDI+, and reports its pixel size through the ref parameters.
            BitmapEncoder encoder = null;
            System.Drawing.Bitmap btm = null;
            System.Drawing.Bitmap ret = null;

            using (MemoryStream outStream = new MemoryStream())
            {
                // imgType comes from Path.GetExtension in lower case; an unlisted extension leaves
                // encoder null and the next line throws, which the caller in ConvertImageToPDF
                // swallows.
                switch (imgType)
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
                // A single frame is encoded, so only the first frame of multi-frame input reaches
                // the PDF.
                encoder.Frames.Add(BitmapFrame.Create(bitmap));
                encoder.Save(outStream);
                // GDI+ needs the source stream for the whole life of a Bitmap built from it, so a
                // copy is made below before the MemoryStream is disposed.
                btm = new System.Drawing.Bitmap(outStream);
                ret = new System.Drawing.Bitmap(btm);

                // Width and height are pixel counts of the decoded image; ConvertImageToPDF uses
                // them as page dimensions.
                imgWidth = btm.Width;
                imgHeight = btm.Height;
            }

            return ret;
        }

        /// <summary>
        /// Saves a GDI+ bitmap in the format implied by the file's extension.
        /// </summary>
        private void BitmapToFile(System.Drawing.Bitmap bitmap, string sFileName)
        {
            // Attributes on an existing file, such as read-only, are cleared so Save can overwrite
            // it.
            if (System.IO.File.Exists(sFileName))
            {
                System.IO.File.SetAttributes(sFileName, System.IO.FileAttributes.Normal);
            }

            string sFileFormat = System.IO.Path.GetExtension(sFileName);
            System.Drawing.Imaging.ImageFormat ImageFormat = null;
            // The extension match is case-sensitive and has no ".jpeg" or ".tiff"; any unlisted
            // extension leaves ImageFormat null, which makes Bitmap.Save throw, while
            // ConvertImageToPDF always passes a "_1.jpg" name.
            switch (sFileFormat)
            {
                case ".bmp":
                    ImageFormat = System.Drawing.Imaging.ImageFormat.Bmp;
                    break;
                case ".gif":
                    ImageFormat = System.Drawing.Imaging.ImageFormat.Gif;
                    break;
                case ".jpg":
                    ImageFormat = System.Drawing.Imaging.ImageFormat.Jpeg;
                    break;
                case ".png":
                    ImageFormat = System.Drawing.Imaging.ImageFormat.Png;
                    break;
                case ".tif":
                    ImageFormat = System.Drawing.Imaging.ImageFormat.Tiff;
                    break;
                case ".pcx":
                    ImageFormat = System.Drawing.Imaging.ImageFormat.Png;
                    break;
            }

            bitmap.Save(sFileName, ImageFormat);
        }

        #endregion
        #region Helpers
        /// <summary>
        /// Returns the directory of this assembly as a plain file path, optionally ending in a
        /// directory separator.
        /// </summary>
        public static string GetExecutableFolder(bool appendFinalDirSep = false)
        {
            string exeFolder = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase);

            if (appendFinalDirSep)
                exeFolder += Path.DirectorySeparatorChar;

            // Removes the "file:\" prefix regardless of case, e.g. file:\C:\app\bin becomes
            // C:\app\bin, or C:\app\bin\ when the separator was appended above.
            exeFolder = System.Text.RegularExpressions.Regex.Replace(exeFolder, @"file:\\", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase);

            return exeFolder;
        }
        /// <summary>
        /// Writes one entry to the Windows event log under the "ASPOSEWrapper" source, registering
        /// that source in a log of the same name when it does not exist yet.
        /// </summary>
        private static void AddEventLog(string message)
        {
            EventLog log = new EventLog();
            if (!EventLog.SourceExists(_appSource))
            {
                EventLog.CreateEventSource(_appSource, _appSource);
            }
            log.Source = _appSource;
            log.EnableRaisingEvents = true;
            log.WriteEntry(message);
        }
        /// <summary>
        /// Flattens an exception and all of its inner exceptions into one string, numbered from 1
        /// outwards.
        /// </summary>
        public static string RecursiveExceptionMessage(Exception ex)
        {
            Exception currException = ex;
            string exMessage = "";
            int i = 1;
            // Each level adds its stack trace when one exists, then "Exception n -- message"; e.g.
            // a TargetInvocationException from a reflected call that wraps a FileNotFoundException
            // yields blocks numbered 1 and 2.
            while (currException != null)
            {
                if (!string.IsNullOrEmpty(currException.StackTrace))
                {
                    exMessage += "Stack Trace\r\n";
                    exMessage += currException.StackTrace;
                }

                exMessage += string.Format(CultureInfo.InvariantCulture,
                    "\r\nException {0} -- {1}\r\n", i.ToString(), currException.Message);
                currException = currException.InnerException;
                i++;
            }
            return exMessage;
        }


        /// <summary>
        /// Resolves a type from a file name's extension; a name with no extension becomes an empty
        /// type string, which ResolveFileType rejects with an exception.
        /// </summary>
        public static DocumentTypes ResolveFileTypeByFileName(string fileName)
        {
            return ResolveFileType(ExtractFileExtension(fileName));
        }
        private static string ExtractFileExtension(string fileName)
        {
            // Takes the extension, drops the dot and upper-cases it, e.g. "scan.Tif" gives "TIF".
            return Path.GetExtension(fileName).Replace(".", string.Empty).ToUpper();
        }
        public static DocumentTypes ResolveFileType(string type)
        {
            // The TXT starting value is only a placeholder: each listed name overwrites it and
            // every other input throws, so an unmatched type never returns TXT.
            DocumentTypes docType = DocumentTypes.TXT;

            // Input is upper-cased and trimmed first, e.g. " pdf " matches "PDF"; several
            // spellings map to one value, such as DCX to DOCX and JPEG2000 to JP2.
            switch (type.ToUpper().Trim())
            {
                case "HTML":
                    docType = DocumentTypes.HTML;
                    break;
                case "JPG":
                case "JPEG":
                    docType = DocumentTypes.JPG;
                    break;
                case "JP2":
                case "JPEG2":
                case "JPG2":
                case "JPG2000":
                case "JPEG2000":
                    docType = DocumentTypes.JP2;
                    break;
                case "PCX":
                    docType = DocumentTypes.PCX;
                    break;
                case "GIF":
                    docType = DocumentTypes.GIF;
                    break;
                case "BMP":
                    docType = DocumentTypes.BMP;
                    break;
                case "DOC":
                    docType = DocumentTypes.DOC;
                    break;
                case "DCX":
                case "DOCX":
                    docType = DocumentTypes.DOCX;
                    break;
                case "PDF":
                    docType = DocumentTypes.PDF;
                    break;
                case "ASC":
                    docType = DocumentTypes.ASC;
                    break;
                case "TXT":
                    docType = DocumentTypes.TXT;
                    break;
                case "RTF":
                    docType = DocumentTypes.RTF;
                    break;
                case "TIFF":
                case "TIF":
                    docType = DocumentTypes.TIFF;
                    break;
                case "HED":
                    docType = DocumentTypes.HED;
                    break;
                case "WRD":
                    docType = DocumentTypes.WRD;
                    break;
                default:
                    // An unsupported type reaches ConvertFile as an exception whose message
                    // carries the normalized type string.
                    throw new Exception("Unsupported File Type : " + type.ToUpper().Trim());
            }

            return docType;
        }
        #endregion
    }
}
