/*
 * Command-line entry point that turns source images, or one document, into a PDF output file. Main
 * splits the arguments into mode, output path, source files and a trailing type. It then hands
 * image mode to ConvertImage and any other mode to ConvertFile. Both helpers build a converter
 * from the executable's folder and report failure as false instead of throwing. Every failure is
 * written to standard error and ends in exit code -1; success returns 0.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Text;
using System.Windows;


namespace ASPOSEWrapper
{
    class Program
    {
        private const String _appSource = "ASPOSEWrapper";
        static int Main(string[] args)
        {
            try
            {
                StringBuilder oSb = new StringBuilder();
                // At least the mode and the output path must be present; otherwise the usage text
                // is printed and -1 is returned.
                if (args == null || args.Length < 2)
                {
                    Console.WriteLine(@"Required parameters are not provided. 
Usage:

-mode (I or D) Images/Documents 
-outputFilePath	path for the output PDF file 
-path to the source image 1 file/ path to the document source file (rest of the source files will be ignored in document mode) 
-path to the source image 2 file 
-...
-path to the source image n file 
-[generic image type to be used for for every image conversion, if not provided, file extension will be used for the type identification ] / source document type , required in document mode 
return value: -1 - application error, 0 - success");
                    return -1;
                }
                List<String> GettingSourceFiles = new List<String>();
                for (int i = 0; i < args.Length; i++)
                {
                    Console.WriteLine(args[i]);
                    oSb.AppendLine(args[i]);
                    if (i != 0 && i != 1 && i != args.Length - 1)
                        GettingSourceFiles.Add(args[i]);
                }
                string mode = args[0];
                string outFilePath = args[1];
                string documentType = args[args.Length - 1];
                // In image mode the type is optional; an existing file in last place is a source image.
                if (mode.Trim().ToUpper() == "I" && args.Length > 2 && System.IO.File.Exists(documentType))
                {
                    GettingSourceFiles.Add(documentType);
                    documentType = null;
                }

                // The mode is compared trimmed and upper-cased, so i also selects image mode. Any
                // other value, not only D, goes to document mode.
                if (mode.Trim().ToUpper() == "I")
                {
                    if (ConvertImage(outFilePath, GettingSourceFiles.ToArray(), documentType)) return 0;
                    else return -1;
                }
                else
                {
                    // Only the first source is converted. For D out.pdf src.doc, the loop skips
                    // src.doc as the last argument, so the list is empty and indexing it throws
                    // into the catch below. Document mode therefore needs mode, output, source and
                    // type.
                    if (ConvertFile(outFilePath, GettingSourceFiles[0], documentType)) return 0;
                    else return -1;
                };
            }
            catch (Exception ex)
            {
                // Handles failures in argument handling; the helpers catch their own exceptions
                // and return false instead.
                String _errorMessage = "From AsoposeWrapperMain Exception: " + RecursiveExceptionMessage(ex);
                Console.Error.WriteLine(_errorMessage);
                AddEventLog(_errorMessage);
                return -1;
            }
        }


        /// <summary>
        /// Returns true only when the converter initialises and converts without throwing. A
        /// disabled converter, or any exception, is logged and yields false. The extension may be
        /// null, and is passed on as null.
        /// </summary>
        private static bool ConvertImage(String outFilePath, String[] sourceFiles, String extension)
        {
            bool retVal = true;
            try
            {
                String executableFldr = GetExecutableFolder(true);

                // The converter is built from the folder holding this executable, with ASPOSE.log
                // as its log file name.
                ASPOSEWrapper.Interfaces.NGPDFConverterProxy converter = new ASPOSEWrapper.Interfaces.NGPDFConverterProxy(GetExecutableFolder(true), "ASPOSE.log");
                if (!converter.Enabled) throw new Exception("Failed to initialize the PDF Converter.");
                converter.ConvertImagesToPDF(outFilePath, sourceFiles, extension);
            }
            catch (Exception ex)
            {
                String _errorMessage = "From AsposeWrapper ConverImage: " + RecursiveExceptionMessage(ex);
                Console.Error.WriteLine(_errorMessage);
                AddEventLog(_errorMessage);
                retVal = false;
            }
            return retVal;
        }

        /// <summary>
        /// Follows the same pattern as ConvertImage but passes a single source file and the
        /// document type to the converter's file conversion.
        /// </summary>
        private static bool ConvertFile(String outFilePath, String sourceFiles, String extension)
        {
            bool retVal = true;
            try
            {
                String executableFldr = GetExecutableFolder(true);

                ASPOSEWrapper.Interfaces.NGPDFConverterProxy converter = new ASPOSEWrapper.Interfaces.NGPDFConverterProxy(GetExecutableFolder(true), "ASPOSE.log");
                if (!converter.Enabled) throw new Exception("Failed to initialize the PDF Converter.");
                converter.ConvertFile(outFilePath, sourceFiles, extension);
            }
            catch (Exception ex)
            {
                String _errorMessage = "From AsposeWrapper ConverFile: " + RecursiveExceptionMessage(ex);
                Console.Error.WriteLine(_errorMessage);
                AddEventLog(_errorMessage);
                retVal = false;
            }
            return retVal;
        }

        /// <summary>
        /// Returns the path to the executable's folder
        /// </summary>
        /// <param name="appendFinalDirSep">If true, a directory separator will be added to the end of the returned path </param>
        /// <returns>The executable's folder.</returns>
        public static String GetExecutableFolder(bool appendFinalDirSep)
        {
            String tmpPath = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase);
            if (appendFinalDirSep)
                tmpPath += System.IO.Path.DirectorySeparatorChar.ToString();
            // The pattern matches the text "file:" and a "\" after it, if any, in any case and removes it
            // ("file:\C:\app\" on Windows, "file:/app/" under Mono).
            tmpPath = System.Text.RegularExpressions.Regex.Replace(tmpPath, "file:\\\\?", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            return tmpPath;
        }

        private static void AddEventLog(String message)
        {
        }

        /// <summary>
        /// Walks the exception and its InnerException chain, numbering each from 1 and putting each
        /// stack trace, when present, before its message. An outer error wrapping one inner gives
        /// Exception 1 -- outer, then Exception 2 -- inner. A null argument yields an empty string.
        /// </summary>
        public static string RecursiveExceptionMessage(System.Exception ex)
        {
            System.Exception theException = ex;
            string sError = "";

            int i = 1;
            while (!(theException == null))
            {
                if (!String.IsNullOrEmpty(theException.StackTrace))
                {
                    sError += "Stack Trace\r\n";
                    sError += theException.StackTrace;
                }

                sError += String.Format(System.Globalization.CultureInfo.InvariantCulture, "\r\nException {0} -- {1}\r\n", i.ToString(), theException.Message);
                theException = theException.InnerException;
                i++;
            }
            return sError;
        }


    }
}
