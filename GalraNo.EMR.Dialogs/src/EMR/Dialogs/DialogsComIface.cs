/*
 * COM contract, dual by default because no InterfaceType is given; each method returns a bool and
 * passes values back through ref parameters, including an error message string.
 */
using System;
using System.Runtime.InteropServices;

namespace GalraNo.EMR.Dialogs
{
    [Guid("6E69DB2F-5C50-4322-ADAD-37A29CF005C9")]
    public interface DialogsComIface
    {
        [DispId(1)]
        bool DoDocumentFormatGeneration(ref int selectedFileCount,
            ref String[] selectedFileIds,
            ref String[] selectedFilenames,
            ref String selectedGenerator,
            ref String selectedPrinter,
            ref String errorMsg);

        /// <summary>
        /// Takes the same ref parameters as DispId 1 plus three ref flags for the generate, print
        /// and save options.
        /// </summary>
        [DispId(2)]
        bool DoDocumentFormatTemplateSelection(ref int selectedFileCount,
            ref String[] selectedFileIds,
            ref String[] selectedFilenames,
            ref String selectedGenerator,
            ref String selectedPrinter,
            ref bool bGenerateOption,
            ref bool bPrintOption,
            ref bool bSaveOption,
            ref String errorMsg);
    }
}
