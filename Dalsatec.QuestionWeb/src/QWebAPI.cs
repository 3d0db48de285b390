/*
 * Wraps the native engine in QWebEng20.dll: the imported entry points, the marshalled structures
 * they exchange, and static C# wrappers that convert between those structures and the program's
 * own types. Logon yields an integer session handle, and every other wrapper passes that handle
 * back to the engine until Logoff ends the session. Each wrapper builds a fresh QStatus and calls
 * one or more QAPI_ imports. On success it copies native output (pointers, arrays, fixed strings)
 * into managed objects. On failure it writes the engine's error code, and the text from
 * MapAPIErrorCodeToString, into the caller's Status. The wrappers keep no shared state between
 * calls.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Collections.Specialized;
using System.Text;

namespace Dalsatec.QuestionWeb
{
    #region Internal Code

    #region QWebAPI - QWebAPI PInvokes
    ////////////////////////////////////////////////////////////////////////////////
    //
    // QWebAPI - QWebAPI PInvokes
    //
    ////////////////////////////////////////////////////////////////////////////////
    internal class QWebAPI
    {
        #region QDBAPI Internal Structures

        /// <summary>
        /// Answer record read from the native answer array that QQuestionAPI.prgAnswers points at.
        /// It holds four 32-bit ints, so each array element is 16 bytes; GetQuestionInfo steps
        /// through the array by that size.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential ) ]
        public class QAnswerAPI
        {
            public int cbSize = 0;
            public int idAnswer = 0;
            public int ichMnemonic = 0;
            /// <summary>
            /// Native address of the answer's ANSI text, kept as a 32-bit int and turned back into
            /// an IntPtr before it is read.
            /// </summary>
            public int pszText = 0;
        }

        /// <summary>
        /// Category record read from the array returned by QAPI_GetQCategoryItems. Pack=1 leaves no
        /// padding, so one element is 4*4 + 4 (float) + 4 + 4 + 256 = 284 bytes.
        /// GetQuestionCategories relies on that size as the stride when it walks the array.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Ansi ) ]
        public class QCategoryInfo
        {
            public int cbSize = 0;
            public int iLevel = 0;
            public int idCategory = 0;
            public int idCategoryParent = 0;
            public float nOrder = 0;
            /// <summary>
            /// Copied into QuestionCategory.Threshold. SetQuestionCategoryDetailLevel later sends
            /// that threshold back to the engine.
            /// </summary>
            public int dwDetailLevel = 0;
            /// <summary>
            /// Nonzero means the category's detail level can be configured. GetQuestionCategories
            /// drops every category where this is zero.
            /// </summary>
            public int bDetailLevelConfigurable = 0;
            /// <summary>
            /// Inline 256-character ANSI buffer. The marshaller reads it up to the first null.
            /// </summary>
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=256 ) ]
				public string szDisplayName = "";
        }

        /// <summary>
        /// Specialty record from QAPI_GetMedicalSpecialties. With Pack=1 it is 4 + 16 + 128 + 128 =
        /// 276 bytes, which is the stride GetMedicalSpecialties uses over the native array.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Ansi ) ]
        public class QMedicalSpecialty
        {
            public int cbSize = 0;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=16 ) ]
				public string szAbbreviation = "";
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=128 ) ]
				public string szSpecialty = "";
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=128 ) ]
				public string szGroup = "";
        }

        /// <summary>
        /// Lookup result from QAPI_NLQLookupEx. It has no Pack setting, so default alignment
        /// applies: the int after the odd-length buffers is padded. NLQLookup takes the element
        /// size from Marshal.SizeOf for that reason, rather than from a sum of the field sizes.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential, CharSet = CharSet.Ansi ) ]
        public class QNLQItem
        {
            public int cbSize = 0;
            public int idQSet = 0;
            /// <summary>
            /// NLQLookup compares these two 255-character phrases case-insensitively to decide
            /// whether a corrected phrase is reported.
            /// </summary>
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=255 ) ]
				public string szPhrase = "";
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=255 ) ]
				public string szCorrectedPhrase = "";
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=16 ) ]
				public string szICD9CM = "";
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=255 ) ]
				public string szMedication = "";
            public int eOtherCodeType = 0;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst=255 ) ]
				public string szOtherCodeValue = "";
        }

        /// <summary>
        /// Table-of-contents record from QAPI_GetTOCItems. It is five packed ints, 20 bytes per
        /// element. Text and description arrive as native addresses held in ints.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Ansi ) ]
        public class QTOCItemInfo
        {
            public int cbSize = 0;
            public int iLevel = 0;
            /// <summary>
            /// GetTOCItems tests this id against a fixed value to decide whether the item text also
            /// becomes its screening name.
            /// </summary>
            public int idQSet = 0;
            public int pszText = 0;
            public int pszDescription = 0;
        }
        #endregion // #region Internal structures

        #region QWebAPI Internal structures

        /// <summary>
        /// Input for QAPI_AddComplaint: the screening id, followed by two 1024-character inline
        /// buffers. A struct has sequential layout by default, so the field order here is the
        /// native order.
        /// </summary>
        public struct QComplaintInfo
        {
            public int cbSize;
            public int idQSet; // the Complaint Screening ID
            [ MarshalAs ( UnmanagedType.ByValTStr, SizeConst= 1024 ) ]
            public string szPatientInput; // text entered by the patient
            [ MarshalAs ( UnmanagedType.ByValTStr, SizeConst= 1024 ) ]
            public string szScreeningName;
        }

        /// <summary>
        /// Question description that QAPI_GetQuestionInfo fills. pszText and prgAnswers are native
        /// addresses, and cAnswers gives the number of QAnswerAPI elements at prgAnswers.
        /// </summary>
        public struct QQuestionAPI
        {
            public int cbSize;
            public int bControl;
            public int pszText;
            public int cAnswers;
            /// <summary>
            /// Start of a contiguous native array of cAnswers QAnswerAPI records.
            /// </summary>
            public int prgAnswers;
        }

        /// <summary>
        /// Provider record passed both ways. Packed, it is 4 + 256 + 64 + 256 + 16 = 596 bytes.
        /// Strings longer than a buffer are cut to fit when marshalled in.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Ansi ) ]
        public struct QProviderInfo
        {
            public int cbSize;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 256 ) ]
            public string szProviderName;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 64 ) ]
            public string szProviderId;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 256 ) ]
            public string szProviderLocation;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 16 ) ]
            public string szSpecialtyAbbreviation;
        };

        /// <summary>
        /// Numbered from 0: eREPORT_CUSTOM is 0, eREPORT1 to eREPORT8 are 1 to 8, and the two TOC
        /// values are 9 and 10. CreateReport only ever sends eREPORT_CUSTOM.
        /// </summary>
        private enum QBuiltInReportTemplate
        {
            eREPORT_CUSTOM = 0,
            eREPORT1,
            eREPORT2,
            eREPORT3,
            eREPORT4,
            eREPORT5,
            eREPORT6,
            eREPORT7,
            eREPORT8,
            eReportTOCProviderHTM,
            eReportTOCPatientHTM
        }

        /// <summary>
        /// The output filename is marshalled as a pointer to a string. pszReportText starts at 0,
        /// and after QAPI_CreateReport it holds the native address of the report text.
        /// </summary>
        public struct QReportInfo
        {
            public int cbSize;
            public string pszOutputFilename;
            /// <summary>
            /// Read as an address after the call. CreateReport turns it into an IntPtr and copies
            /// the ANSI text from it.
            /// </summary>
            public int pszReportText;
        }

        /// <summary>
        /// Template selector: a built-in template number, plus a custom template string that is
        /// marshalled as a pointer.
        /// </summary>
        public struct QReportTemplateInfo
        {
            public int cbSize;
            public int eBuiltInReportTemplate;
            public string pszCustomReportTemplate;
        }

        /// <summary>
        /// Describes a screening-data block as a native address plus a byte count. It is filled
        /// either by QAPI_GetScreeningData or by CreateReport from a caller-supplied array.
        /// </summary>
        public struct QScreeningDataInfo
        {
            public int cbSize;
            public int pbScreeningData;
            public int cbScreeningData;
        }


        /// <summary>
        /// Carries the engine's error code out of every import. The wrappers also pass it back into
        /// QAPI_GetErrorMessage to get the matching text.
        /// </summary>
        public struct QStatus
        {
            public int erc;
        }

        /// <summary>
        /// Reader type sent as an int to QAPI_GetTOCItems; its values are 1 and 3.
        /// </summary>
        internal enum TOCType
        {
            PROVIDER = 1,
            PATIENT = 3
        }

        /// <summary>
        /// User record for QAPI_GetUserInfo and QAPI_SetUserInfo. Six packed ints, then four
        /// 256-character and one 64-character buffer, come to 24 + 1024 + 64 = 1112 bytes.
        /// </summary>
        [ StructLayout( LayoutKind.Sequential, Pack = 1, CharSet = CharSet.Ansi ) ]
        public struct QUser
        {
            public int cbSize;
            public int eGenderType;
            public int eUserType;
            public int dwDOBMonth;
            public int dwDOBDay;
            public int dwDOBYear;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 256 ) ]
            public string szName;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 256 ) ]
            public string szFirstName;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 256 ) ]
            public string szMiddleName;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 256 ) ]
            public string szLastName;
            [ MarshalAs( UnmanagedType.ByValTStr, SizeConst = 64 ) ]
            public string szUserID;
        };

        /// <summary>
        /// eUserDoctor is 1 and eUserPatient is 2. SetUserInfo always sends 2 as the user type, and
        /// GetUserInfo compares the gender field against 1.
        /// </summary>
        internal enum QUserType
        {
            eUserDoctor = 1,
            eUserPatient
        }

        #endregion //#region QWebAPI Internal structures

        /// <summary>
        /// Every member is static, so no instance of this class is needed.
        /// </summary>
        internal QWebAPI()
        {
        }

        #region QWebAPI Methods

        [DllImport( "QWebEng20.dll", EntryPoint = "_QAddComplaint@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall )]
        public static extern
        bool QAPI_AddComplaint(
            int                         pi_hSession,
            ref QComplaintInfo          pi_aComplaintInfo,
            ref QStatus                 po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QAnswerQuestion@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall )]
        public static extern
        bool QAPI_AnswerQuestion(
            int pi_hSession,
            int idQuestion,
            int idAnswer,
            ref QStatus aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QCanUndoProcessAnswers@8", ExactSpelling = true, CallingConvention = CallingConvention.StdCall )]
        public static extern
        bool QAPI_CanUndoProcessAnswers(
            int pi_hSession,
            ref QStatus aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QChangeAnswer@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_ChangeAnswer(
            int     pi_hSession,
            int     idQuestion,
            int     idAnswer,
            ref     QStatus aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QCreateReport@20", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_CreateReport(
             int                          pi_hSession,
            ref  QScreeningDataInfo       aScreeningData,
            ref  QReportTemplateInfo      aTemplateInfo,
            ref  QReportInfo              aReportInfo,
            ref  QStatus                  po_aStatus );

        /// <summary>
        /// The engine returns the address of an int array through pprgIdsRet and its length through
        /// pcItemsRet. Managed code only reads from the array and never frees it.
        /// </summary>
        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetCurrentQuestionIds@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetCurrentQuestionIds(
            int      pi_hSession,
            ref IntPtr  pprgIdsRet,
            ref int   pcItemsRet,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetEmployerName@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetEmployerName(
            int                 pi_hSession,
            ref IntPtr          ppszEmployerNameRet,
            ref QStatus         po_aStatus );

        /// <summary>
        /// The StringBuilder is marshalled as a writable ANSI buffer. cbMax tells the engine how
        /// much room it has.
        /// </summary>
        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetErrorMessage@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetErrorMessage(
            ref QStatus status,
            int cbMax,
            System.Text.StringBuilder messageRet);

        /// <summary>
        /// Here the count comes before the array pointer, which is the reverse of the question-id
        /// imports. Callers must match the order of each import.
        /// </summary>
        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetMedicalSpecialities@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetMedicalSpecialties(
            int                          pi_hSession,
            ref int                      pcItemsRet,
            ref IntPtr                   pprgItemsRet,
            ref QStatus                  po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetNextQuestionIds@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetNextQuestionIds(
            int      pi_hSession,
            ref IntPtr  pprgIdsRet,
            ref int   pcItemsRet,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetPatientSSN@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetPatientSSN(
            int                 pi_hSession,
            ref IntPtr          ppszRet,
            ref QStatus         po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetProviderInfo2@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetProviderInfo2(
            int                 pi_hSession,
            ref QProviderInfo   po_aProvider,
            ref QStatus         po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetQCategoryDetailLevelSettings@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetQCategoryDetailLevelSettings(
            int     pi_hSession,
            ref IntPtr  ppszSettingsRet,
            ref QStatus po_aStatus);

        [DllImport("QWebEng20.dll", EntryPoint = "_QGetQCategoryItems@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern
        bool QAPI_GetQCategoryItems(int pi_hSession,
            ref int pcItemsRet,
            ref IntPtr pprgItemsRet,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetQuestionDoneAt@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern bool QAPI_GetQuestionDoneAt(
            int   pi_hSession,
            int   iQuestion,
            ref   int       po_idQuestion,
            ref   QStatus   po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetQuestionInfo@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern bool QAPI_GetQuestionInfo(
            int         pi_hSession,
            int         pi_idQuestion,
            ref QQuestionAPI aQuestionAPIRef,
            ref QStatus po_aStatus);
        
        [DllImport("QWebEng20.dll", EntryPoint = "_QGetQuestionsDoneCount@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern
        bool QAPI_GetQuestionsDoneCount(
            int                         pi_hSession,
            ref int                    po_cQuestionsDone,
            ref QStatus                 po_aStatus);

        [DllImport("QWebEng20.dll", EntryPoint = "_QGetScreeningData@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool QAPI_GetScreeningData(
            int                         pi_hSession,
            ref QScreeningDataInfo      aScreeningDataInfo,
            ref QStatus                 po_aStatus);

        [DllImport("QWebEng20.dll", EntryPoint = "_QGetScreeningState@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool QAPI_GetScreeningState(
            int                         pi_hSession,
            ref int                      po_cbScreeningState,
            ref IntPtr                   ppbScreeningDataRet,
            ref QStatus                  po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetSpecialtyFilter@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetSpecialtyFilter(
            int                 pi_hSession,
            ref IntPtr          ppszFilterRet,
            ref QStatus         po_aStatus );

        [DllImport( "QWebEng20.dll", CharSet=CharSet.Ansi, EntryPoint = "_QGetTOCItems@24", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetTOCItems(
            int                 pi_hSession,
            string              szTOCStartAt,
            int                 eReaderType,
            ref int             pcItemsRet,
            ref IntPtr          pprgItemsRet,
            ref QStatus         po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QGetUserInfo@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_GetUserInfo(
            int           pi_hSession,
            ref QUser     pi_aUser,
            ref QStatus   po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QLogoff@8", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_Logoff(
            int                 pi_hSession,
            ref QStatus         po_aStatus );

        /// <summary>
        /// Writes a new session handle into po_hSession. All other session-based imports expect
        /// that handle.
        /// </summary>
        [DllImport( "QWebEng20.dll", EntryPoint = "_QLogon@8", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_Logon(
            ref int                      po_hSession,
            ref QStatus                  po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QLookupAnswer@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_LookupAnswer(
            int     pi_hSession,
            int     idQuestion,
            ref int     po_idAnswer,
            ref QStatus po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QLookupAnswerOriginal@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_LookupAnswerOriginal(
            int pi_hSession,
            int idQuestion,
            ref int po_idAnswer,
            ref QStatus po_aStatus);

        /// <summary>
        /// The phrase is marshalled with the default string marshalling, and the result is an array
        /// of QNLQItem records.
        /// </summary>
        [DllImport( "QWebEng20.dll", EntryPoint = "_QNLQLookupEx@20", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_NLQLookupEx(
            int         pi_hSession,
            string      szInputString,
            ref int      pcItemsRet,
            ref IntPtr   pprgItemsRet,
            ref QStatus  po_aStatus);

        [DllImport("QWebEng20.dll", EntryPoint = "_QProcessAnswers@8", ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern
        bool QAPI_ProcessAnswers( int pi_hSession, ref QStatus aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetEmployerName@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetEmployerName(
            int         pi_hSession,
            string      szEmployerName,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetPatientSSN@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetPatientSSN(
            int         pi_hSession,
            string      szPatientSSN,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetProviderInfo2@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetProviderInfo2(
            int                 pi_hSession,
            ref  QProviderInfo  pi_aProvider,
            ref  QStatus        po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetQCategoryDetailLevel@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetQCategoryDetailLevel(
            int     pi_hSession,
            int     categoryId,
            int     threshold,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetQCategoryDetailLevelSettings@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetQCategoryDetailLevelSettings(
            int     pi_hSession,
            string  settings,
            ref QStatus po_aStatus);

        /// <summary>
        /// The data pointer is passed by value, so the caller owns the buffer. SetScreeningState
        /// frees it after this returns.
        /// </summary>
        [DllImport("QWebEng20.dll", EntryPoint = "_QSetScreeningState@16", ExactSpelling = true, CallingConvention = CallingConvention.StdCall)]
        public static extern bool QAPI_SetScreeningState(
            int                         pi_hSession,
            int                          pi_cbScreeningState,
            IntPtr                      pbScreeningDataRet,
            ref QStatus                  po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetSpecialtyFilter@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetSpecialtyFilter(
            int         pi_hSession,
            string      szSpecialtyFilter,
            ref QStatus po_aStatus);

        [DllImport( "QWebEng20.dll", EntryPoint = "_QSetUserInfo@12", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_SetUserInfo(
            int           pi_hSession,
            ref QUser     pi_aUser,
            ref QStatus   po_aStatus );

        [DllImport( "QWebEng20.dll", EntryPoint = "_QUndoProcessAnswers@8", ExactSpelling = true, CallingConvention = CallingConvention.StdCall ) ]
        public static extern
        bool QAPI_UndoProcessAnswers( int pi_hSession, ref QStatus aStatus );

        #endregion //#region QWebAPI Methods

        #region QWebAPI C# Methods

        // And then create the prototypes.
        // These are normal methods
        // and are just wrappers around the DllImports

        internal static
        bool AddComplaint(
            int        sessionHandle,
            int        qsetID,
            string    patientInput,
            string    screeningName,
            ref Status statusRet )
        {
            // Every wrapper starts with a zeroed QStatus. The engine only reports into it, and the
            // wrapper only reads it when the import returns false.
            QStatus aQStatus = new QStatus();

            QComplaintInfo aComplaintInfo = new QComplaintInfo();
            // cbSize is the marshalled size of the struct, computed before the call so the engine
            // receives the real layout size.
            aComplaintInfo.cbSize = Marshal.SizeOf( aComplaintInfo );
            aComplaintInfo.idQSet = qsetID;
            // Both strings go into fixed 1024-character buffers; longer input is cut during
            // marshalling.
            aComplaintInfo.szPatientInput = patientInput;
            aComplaintInfo.szScreeningName = screeningName;

            bool retVal = QAPI_AddComplaint(
                sessionHandle,
                ref         aComplaintInfo,
                ref         aQStatus );

            // The caller's Status is only written on failure. On success it keeps whatever values
            // it held before.
            if ( retVal == false )
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return retVal;
        }

        internal static
        bool AnswerQuestion(
            int        sessionHandle,
            int        questionId,
            int        AnswerId,
            ref Status statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Passes the ids straight through. The engine's bool becomes this method's result, and
            // Status is filled only when it is false.
            rc = QAPI_AnswerQuestion( sessionHandle, questionId, AnswerId, ref aQStatus);
            if ( rc == false )
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool CanUndoProcessAnswers(int sessionHandle, ref Status status)
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Whenever the engine returns false, the status is filled. The wrapper does not
            // separate a false answer from a failed call, so callers look at ErrorCode.
            rc = QAPI_CanUndoProcessAnswers(sessionHandle, ref aQStatus);
            if (rc == false)
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString(aQStatus);
            }

            return rc;
        }

        internal static
        bool ChangeAnswer(
            int        sessionHandle,
            int        questionId,
            int        AnswerId,
            ref Status statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Same shape as AnswerQuestion, but it calls the engine's change entry point for an
            // already answered question.
            rc = QAPI_ChangeAnswer( sessionHandle, questionId, AnswerId, ref aQStatus);
            if ( rc == false )
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool CreateReport(
            int        sessionHandle,
            byte[]     screeningData,
            string    template,
            string    outputFilename,
            ref string report,
            ref Status status )

        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Stays zero unless a managed copy is made. That lets the cleanup at the end free only
            // memory this method allocated.
            IntPtr pScreeningData = new IntPtr( 0 );

            QScreeningDataInfo          aScreeningData = new QScreeningDataInfo();
            
            aScreeningData.cbSize = Marshal.SizeOf( aScreeningData );

            // With no data supplied, the block is taken from the session itself. That block lives
            // in native memory that this method never frees.
            if ( screeningData == null )
            {
                rc = QAPI_GetScreeningData( sessionHandle, ref aScreeningData, ref aQStatus );
            }
            else
            {
                aScreeningData.cbScreeningData  = screeningData.Length;
                // Copies the caller's bytes into unmanaged memory so the native side receives a
                // stable address. A 0-length array still gets an allocation, which is released
                // below.
                pScreeningData = Marshal.AllocHGlobal( aScreeningData.cbScreeningData );
                Marshal.Copy( screeningData, 0, pScreeningData, aScreeningData.cbScreeningData );
                // The address is narrowed to 32 bits to fit the int field in QScreeningDataInfo.
                aScreeningData.pbScreeningData  = pScreeningData.ToInt32();
            }

            if ( rc == true )
            {
                QReportTemplateInfo         aReportTemplateInfo = new QReportTemplateInfo();
            
                aReportTemplateInfo.cbSize = Marshal.SizeOf( aReportTemplateInfo );
                // Always selects the custom template (0), so the template string the caller passes
                // decides the report layout.
                aReportTemplateInfo.eBuiltInReportTemplate =
                    (int) QBuiltInReportTemplate.eREPORT_CUSTOM;
                aReportTemplateInfo.pszCustomReportTemplate   = template;

                QReportInfo                 aReportInfo = new QReportInfo();

                aReportInfo.cbSize              = Marshal.SizeOf( aReportInfo );
                aReportInfo.pszOutputFilename   = outputFilename;
                // Cleared before the call; the engine writes the report text address here.
                aReportInfo.pszReportText       = 0;

                rc = QAPI_CreateReport(
                    sessionHandle,
                    ref         aScreeningData,
                    ref         aReportTemplateInfo,
                    ref         aReportInfo,
                    ref         aQStatus );

                if ( rc == true )
                {
                    // Rebuilds the pointer from the int field and copies the ANSI text into the
                    // ref string. Memory behind the pointer stays with the engine.
                    IntPtr reportPtr = new IntPtr( aReportInfo.pszReportText );
                    report = Marshal.PtrToStringAnsi( reportPtr );
                }
                else
                {
                    status.ErrorCode = aQStatus.erc;
                    status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
                }
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            
            // Runs whether the report succeeded or failed, so the managed copy from the else
            // branch above is always released. The session-owned block from the null path leaves
            // the pointer at zero and is skipped.
            if ( pScreeningData != IntPtr.Zero )
            {
                Marshal.FreeHGlobal( pScreeningData );
            }

            return rc;
        }

        internal static
        bool LookupAnswer(
            int        sessionHandle,
            int        idQuestion,
            ref int    idAnswerRet,
            ref Status status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // The engine writes the answer id straight into the caller's ref int.
            rc = QAPI_LookupAnswer( sessionHandle, idQuestion, ref idAnswerRet, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool LookupAnswerOriginal(
            int sessionHandle,
            int idQuestion,
            ref int idAnswerRet,
            ref Status status)
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Same pattern as LookupAnswer, but calls the engine's original-answer lookup.
            rc = QAPI_LookupAnswerOriginal(sessionHandle, idQuestion, ref idAnswerRet, ref aQStatus);
            if (rc == false)
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString(aQStatus);
            }

            return rc;
        }

        internal static
        bool GetCurrentQuestionIds(
            int          sessionHandle,
            ref  ArrayList questionIdsRet,
            ref  Status  statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            IntPtr prgIdsRet = new IntPtr( 0 );
            int itemCount = 0;

            // On success prgIdsRet points at itemCount 32-bit ints owned by the engine.
            rc = QAPI_GetCurrentQuestionIds( sessionHandle, ref prgIdsRet, ref itemCount, ref aQStatus );
            if ( rc == true )
            {
                for ( int i = 0; i < itemCount; i++ )
                {
                    int idAnswer = 0;
                    // Element i sits at i * 4 bytes from the start; for example, i = 2 reads at
                    // offset 8. The variable is only used for its size.
                    IntPtr pId = new IntPtr( prgIdsRet.ToInt32() + (i*Marshal.SizeOf(idAnswer)));
                    idAnswer = Marshal.ReadInt32( pId );
                    // Ids are appended, not replacing anything, so a list passed in with entries
                    // keeps them ahead of the new ones.
                    questionIdsRet.Add( idAnswer );
                }
            }
            else
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool GetEmployerName(
            int                         sessionHandle,
            ref string                  name,
            ref Status        status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            IntPtr employerName = new IntPtr( 0 );

            // The engine returns a pointer to a null-terminated ANSI string that it owns.
            rc = QAPI_GetEmployerName( sessionHandle, ref employerName, ref aQStatus );
            if ( rc == true )
            {
                // A zero pointer gives a null string, and that null is then stored in name.
                string employerNameStr = Marshal.PtrToStringAnsi( employerName );
                name = employerNameStr;
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetMedicalSpecialties(
            int                          sessionHandle,
            ref MedicalSpecialtyCollection  items,
            ref Status                            status)
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            int itemCount = 0;
            IntPtr prgItems = new IntPtr( 0 );

            // On success prgItems points at itemCount packed QMedicalSpecialty records.
            rc = QAPI_GetMedicalSpecialties( sessionHandle, ref itemCount, ref prgItems, ref aQStatus );
            if ( rc == true )
            {
                for( int i = 0; i < itemCount; i++ )
                {
                    QMedicalSpecialty aMedicalSpecialty = new QMedicalSpecialty();
                    // Stride is Marshal.SizeOf of the packed record, 276 bytes. Element 3, for
                    // example, starts at offset 828.
                    IntPtr item = new IntPtr( prgItems.ToInt32() + ( i * Marshal.SizeOf( aMedicalSpecialty ) ) );
                    Marshal.PtrToStructure( item, aMedicalSpecialty );

                    // Records with an empty or null abbreviation or specialty name are skipped.
                    // The group string is copied even when empty, so the collection may hold fewer
                    // items than itemCount.
                    if (   ( aMedicalSpecialty.szAbbreviation != null )
                        && ( aMedicalSpecialty.szSpecialty != null )
                        && ( aMedicalSpecialty.szSpecialty.Length > 0 )
                        && ( aMedicalSpecialty.szAbbreviation.Length > 0 ) )
                    {
                        MedicalSpecialty ms = new MedicalSpecialty();
                        ms.SetGroup( aMedicalSpecialty.szGroup );
                        ms.SetSpecialty( aMedicalSpecialty.szSpecialty );
                        ms.SetAbbreviation( aMedicalSpecialty.szAbbreviation );
                        items.Add( ms );
                    }
                }
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetNextQuestionIds(
            int          sessionHandle,
            ref  ArrayList questionIdsRet,
            ref  Status  statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            IntPtr prgIdsRet = new IntPtr( 0 );
            int itemCount = 0;

            // Identical to GetCurrentQuestionIds apart from the engine entry point. It walks the
            // returned int array and appends each id.
            rc = QAPI_GetNextQuestionIds( sessionHandle, ref prgIdsRet, ref itemCount, ref aQStatus );
            if ( rc == true )
            {
                for ( int i = 0; i < itemCount; i++ )
                {
                    int idAnswer = 0;
                    IntPtr pId = new IntPtr( prgIdsRet.ToInt32() + (i*Marshal.SizeOf(idAnswer)));
                    idAnswer = Marshal.ReadInt32( pId );
                    questionIdsRet.Add( idAnswer );
                }
            }
            else
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool GetPatientSSN(
            int                 sessionHandle,
            ref string          name,
            ref Status          status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            IntPtr szPatientSSN = new IntPtr( 0 );

            // Returns the engine's string pointer. The ref parameter named name receives the SSN
            // text.
            rc = QAPI_GetPatientSSN( sessionHandle, ref szPatientSSN, ref aQStatus );
            if ( rc == true )
            {
                string patientSSN = Marshal.PtrToStringAnsi( szPatientSSN );
                name = patientSSN;
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetProviderInfo(
            int               hQSession,
            ref Provider      provider,
            ref Status        status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();
            QProviderInfo aQProviderInfo = new QProviderInfo();
            aQProviderInfo.cbSize = Marshal.SizeOf( aQProviderInfo );

            // Assigns and tests rc in one step. The else branch below only covers a failure of
            // this first call.
            if( ( rc = QAPI_GetProviderInfo2( hQSession, ref aQProviderInfo, ref aQStatus ) ) )
            {
                provider.Id = aQProviderInfo.szProviderId;
                provider.Location = aQProviderInfo.szProviderLocation;
                provider.Name = aQProviderInfo.szProviderName;
                string abbr = aQProviderInfo.szSpecialtyAbbreviation;

                MedicalSpecialtyCollection items = new MedicalSpecialtyCollection();
                MedicalSpecialty mySpecialty = null;

                // rc is overwritten by the specialty lookup, so a failure there makes the whole
                // method return false after Id, Location and Name have already been set. Status is
                // filled by GetMedicalSpecialties in that case.
                rc = GetMedicalSpecialties( hQSession, ref items, ref status);
                if ( rc == true )
                {
                    foreach( MedicalSpecialty abbreviation in items )
                    {
                        // Exact, case-sensitive string match against the abbreviation the engine
                        // returned; the first match wins.
                        if ( ( abbreviation.Abbreviation == abbr ) )
                        {
                            mySpecialty = abbreviation;
                            break;
                        }
                    }
                    // With no match the provider's previous Specialty value is left unchanged.
                    if ( mySpecialty != null )
                    {
                        provider.Specialty = mySpecialty;
                    }
                }
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetQuestionCategories(
            int                          sessionHandle,
            ref QuestionCategoryCollection  categoryItems,
            ref Status                      status)
        {
            QStatus lStatus = new QStatus();
            int itemCount = 0;
            IntPtr prgItems = new IntPtr( 0 );

            // Returns count then pointer, matching the parameter order of the import.
            bool rc = QAPI_GetQCategoryItems( sessionHandle, ref itemCount, ref prgItems, ref lStatus );
            if ( rc == true )
            {
                for( int i = 0; i < itemCount; i++ )
                {
                    QCategoryInfo aQCategoryInfo = new QCategoryInfo();
                    // Stride is the packed record size of 284 bytes. Element i starts at i * 284.
                    IntPtr item = new IntPtr( prgItems.ToInt32() + ( i * Marshal.SizeOf( aQCategoryInfo ) ) );
                    Marshal.PtrToStructure( item, aQCategoryInfo );
                    QuestionCategory questionCat = new QuestionCategory();

                    // Only configurable categories reach the collection, so positions in
                    // categoryItems do not line up with native indexes.
                    if ( aQCategoryInfo.bDetailLevelConfigurable != 0)
                    {
                        questionCat.SetId( aQCategoryInfo.idCategory );
                        questionCat.SetText( aQCategoryInfo.szDisplayName );
                        questionCat.SetOutlineLevel( aQCategoryInfo.iLevel );
                        questionCat.Threshold = aQCategoryInfo.dwDetailLevel;

                        categoryItems.Add( questionCat );
                    }
                }
            }
            else
            {
                status.ErrorCode = lStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( lStatus );
            }
            return rc;
        }

        internal static
        bool GetQuestionCategorySettings(
            int                  sessionHandle,
            ref string    settings,
            ref Status    status)
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            IntPtr pStringSettings = new IntPtr( 0 );

            // The detail-level settings come back as one native ANSI string.
            // SetQuestionCategorySettings accepts the same form.
            rc = QAPI_GetQCategoryDetailLevelSettings( sessionHandle, ref pStringSettings, ref aQStatus);
            if ( rc == true )
            {
                string stringSettings = Marshal.PtrToStringAnsi( pStringSettings );
                settings = stringSettings;
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetQuestionDoneAt(
            int        sessionHandle,
            int        iQuestion,
            ref int    idQuestionRet,
            ref Status status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Maps a position in the list of done questions to a question id, which the engine
            // writes into idQuestionRet.
            rc = QAPI_GetQuestionDoneAt( sessionHandle, iQuestion, ref idQuestionRet, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetQuestionInfo(
            int        sessionHandle,
            int        questionId,
            ref Question  questionRet,
            ref Status statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            QQuestionAPI aQuestionAPI = new QQuestionAPI();
            aQuestionAPI.cbSize = Marshal.SizeOf( aQuestionAPI );

            // On success the struct carries native addresses for the question text and the answer
            // array.
            rc = QAPI_GetQuestionInfo( sessionHandle, questionId, ref aQuestionAPI, ref aQStatus );
            if ( rc == true )
            {
                IntPtr questionPtr = new IntPtr( aQuestionAPI.pszText );
                string question = Marshal.PtrToStringAnsi( questionPtr );

                ArrayList answerList = new ArrayList();

                // A cAnswers of zero or less builds an empty list, and the question is still set
                // with no answers.
                for (int i=0; i<aQuestionAPI.cAnswers; i++)
                {
                    QAnswerAPI aAnswer = new QAnswerAPI();
                    // Each answer record is 16 bytes, so answer i starts at prgAnswers + 16 * i.
                    IntPtr itemPtr = new IntPtr( aQuestionAPI.prgAnswers + ( i * Marshal.SizeOf( aAnswer ) ) );
                    Marshal.PtrToStructure( itemPtr, aAnswer );
                    IntPtr aText = new IntPtr( aAnswer.pszText );
                    string text = Marshal.PtrToStringAnsi( aText );
                    
                    Answer answer = new Answer();
                    answer.SetId( aAnswer.idAnswer );
                    answer.SetText( text );
                    answerList.Add( answer );
                }
                
                // The caller's Question is filled in place with the id it asked for, the text and
                // the answers. It must not be null.
                questionRet.SetId( questionId );
                questionRet.SetText( question );
                questionRet.SetAnswers( answerList );
            }
            else
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetQuestionsDoneCount (
            int           sessionHandle,
            ref int       questionsDone,
            ref Status    status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // The count is written straight into the caller's ref int.
            rc = QAPI_GetQuestionsDoneCount( sessionHandle, ref questionsDone, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetScreeningData(
            int                         sessionHandle,
            ref byte[]                  screeningData,
            ref Status                  status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            
            QScreeningDataInfo          aScreeningData = new QScreeningDataInfo();
            aScreeningData.cbSize = Marshal.SizeOf( aScreeningData );

            // The engine fills pointer and length. Nothing here frees the block.
            rc = QAPI_GetScreeningData( sessionHandle, ref aScreeningData, ref aQStatus );
            if ( rc == true )
            {
                // A fresh managed array of exactly cbScreeningData bytes replaces whatever the
                // caller passed, and the native bytes are copied into it.
                screeningData = new byte[ aScreeningData.cbScreeningData ];
                IntPtr ptr = new IntPtr( aScreeningData.pbScreeningData );
                Marshal.Copy( ptr, screeningData, 0, aScreeningData.cbScreeningData );
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetScreeningState(
            int          sessionHandle,
            ref byte[]   screeningState,
            ref Status   status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            int screeningStateSize = 0;
            IntPtr dataPtr = new IntPtr( 0 );

            // Size and data pointer come back through ref parameters rather than a structure,
            // unlike GetScreeningData.
            rc = QAPI_GetScreeningState(
                sessionHandle,
                ref         screeningStateSize,
                ref         dataPtr,
                ref         aQStatus );

            if ( rc == true )
            {
                // Copies screeningStateSize bytes into a new array, which the caller can later
                // hand to SetScreeningState unchanged.
                screeningState = new byte[ screeningStateSize ];
                Marshal.Copy( dataPtr, screeningState, 0, screeningStateSize );
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }
        
        internal static
        bool GetSpecialtyFilter(
            int                 sessionHandle,
            ref string          specialtyFilter,
            ref Status          status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            IntPtr filter = new IntPtr( 0 );

            // The filter is returned as an engine-owned ANSI string and copied into
            // specialtyFilter.
            rc = QAPI_GetSpecialtyFilter( sessionHandle, ref filter, ref aQStatus );
            if ( rc == true )
            {
                string mySpecialtyFilter = Marshal.PtrToStringAnsi( filter );
                specialtyFilter = mySpecialtyFilter;
            }
            else
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool GetTOCItems(
            int                     sessionHandle,
            QWebAPI.TOCType             tocType,
            ref TOCItemCollection   tocItems,
            ref Status              status )
        {
            QStatus lStatus = new QStatus();
            int itemCount = 0;
            IntPtr prgItems = new IntPtr( 0 );

            // An empty start string is passed together with the reader type, and the items come
            // back as packed 20-byte records.
            bool rc = QAPI_GetTOCItems( sessionHandle, "", (int)tocType, ref itemCount, ref prgItems, ref lStatus );
            if ( rc == true )
            {
                for( int i = 0; i < itemCount; i++ )
                {
                    QTOCItemInfo aQTOCItemInfo = new QTOCItemInfo();
                    IntPtr item = new IntPtr( prgItems.ToInt32() + ( i * Marshal.SizeOf( aQTOCItemInfo ) ) );
                    Marshal.PtrToStructure( item, aQTOCItemInfo );
                    TOCItem tocItem = new TOCItem();

                    IntPtr aText = new IntPtr( aQTOCItemInfo.pszText );
                    tocItem.SetText( Marshal.PtrToStringAnsi( aText ) );
                    tocItem.SetOutlineLevel( aQTOCItemInfo.iLevel );
                    // Items whose id differs from this fixed value take their text as the
                    // screening name as well. Items with this id keep the TOCItem default.
                    if ( aQTOCItemInfo.idQSet != 38 )
                    {
                        tocItem.SetScreeningName( tocItem.Text );
                    }

                    tocItems.Add( tocItem );
                }
            }
            else
            {
                status.ErrorCode = lStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( lStatus );
            }
            return rc;
        }

        internal static
        bool GetUserInfo(
            int             hQSession,
            ref Patient     patient,
            ref Status      statusRet )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();
            QUser aQUser = new QUser();
            aQUser.cbSize = Marshal.SizeOf( aQUser );

            // Assigns and tests rc in one step, as GetProviderInfo does.
            if( ( rc = QAPI_GetUserInfo( hQSession, ref aQUser, ref aQStatus ) ) )
            {
                patient.FirstName = aQUser.szFirstName;
                patient.MiddleName = aQUser.szMiddleName;
                patient.LastName = aQUser.szLastName;
                // The DateTime constructor throws ArgumentOutOfRangeException when the engine's
                // year, month or day is out of range, for example a month of 0.
                patient.DateOfBirth = new DateTime(
                    aQUser.dwDOBYear, 
                    aQUser.dwDOBMonth,
                    aQUser.dwDOBDay );

                // A gender value of 1 maps to male; every other value maps to female.
                if ( aQUser.eGenderType == (short)QUserType.eUserDoctor )
                {
                    patient.Gender = Gender.Male();
                }
                else
                {
                    patient.Gender = Gender.Female();
                }
                patient.Id = aQUser.szUserID;
            }
            else
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool Logon(
            ref int        sessionHandleRet,
            ref Status     statusRet )
        {
            QStatus aQStatus = new QStatus();

            // The new handle goes straight into the caller's ref int. Every other wrapper needs
            // it.
            bool rc = QAPI_Logon( ref sessionHandleRet, ref aQStatus );
            if ( rc == false )
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool Logoff(
            int          sessionHandle,
            ref Status status )
        {
            QStatus aQStatus = new QStatus();

            // Ends the session for the handle; the handle should not be reused afterward.
            bool rc = QAPI_Logoff( sessionHandle, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static 
        string MapAPIErrorCodeToString( QStatus qStatus )
        {
            // The buffer holds at most 1024 characters of error text, and the same number is
            // passed to the engine as cbMax.
            int sbCapacity = 1024;
            StringBuilder sb = new StringBuilder( sbCapacity );
            // The import's own result is ignored. If the engine writes nothing, the result is an
            // empty string.
            QAPI_GetErrorMessage( ref qStatus, sbCapacity, sb );
            return sb.ToString();
        }

        internal static
        bool NLQLookup(
            int          hQSession,
            string      pi_strPhraseLookup,
            ref ArrayList qsetIDsRet,
            ref StringCollection phrasesRet,
            ref StringCollection correctedPhrasesRet,
            ref Status statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            int itemCount = 0;
            IntPtr pItemsRet = new IntPtr( 0 );

            // On success pItemsRet points at itemCount QNLQItem records.
            rc = QAPI_NLQLookupEx( hQSession, pi_strPhraseLookup, ref itemCount, ref pItemsRet, ref aQStatus);
            if ( rc == true )
            {
                for( int i = 0; i < itemCount; i++ )
                {
                    QNLQItem nlqItem = new QNLQItem();
                    // The element size comes from Marshal.SizeOf, so it includes the alignment
                    // padding of the unpacked layout.
                    IntPtr item = new IntPtr( pItemsRet.ToInt32() + ( i * Marshal.SizeOf( nlqItem ) ) );
                    Marshal.PtrToStructure( item, nlqItem );

                    qsetIDsRet.Add( nlqItem.idQSet );
                    phrasesRet.Add( nlqItem.szPhrase );
                    // Case-insensitive compare. For example, phrase "headache" and corrected
                    // "Headache" count as equal and add "". This keeps the three lists the same
                    // length, with one entry per item at the same index.
                    if ( 0 != String.Compare( nlqItem.szPhrase, nlqItem.szCorrectedPhrase, true ) )
                    {
                        correctedPhrasesRet.Add( nlqItem.szCorrectedPhrase );
                    }
                    else
                    {
                        correctedPhrasesRet.Add( "" );
                    }
                }
            }
            else
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool ProcessAnswers(
            int        sessionHandle,
            ref Status statusRet )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // Hands the session's current answers to the engine. UndoProcessAnswers and
            // CanUndoProcessAnswers act on the result.
            rc = QAPI_ProcessAnswers( sessionHandle, ref aQStatus );
            if ( rc == false )
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool SetEmployerName(
            int          hQSession,
            string      employerName,
            ref Status status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();

            // The name is passed as a plain string argument; only failure touches status.
            rc = QAPI_SetEmployerName( hQSession, employerName, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool SetPatientSSN(
            int          hQSession,
            string      patientSSN,
            ref Status status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();

            // Same pattern as SetEmployerName, for the SSN string.
            rc = QAPI_SetPatientSSN( hQSession, patientSSN, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool SetProviderInfo(
            int       hQSession,
            Provider  provider,
            ref Status        status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();
            QProviderInfo aQProviderInfo = new QProviderInfo();
            aQProviderInfo.cbSize = Marshal.SizeOf( aQProviderInfo );
            // Each string goes into a fixed buffer and is cut if longer: 64 characters for the id,
            // 256 for name and location, 16 for the abbreviation.
            aQProviderInfo.szProviderId = provider.Id;
            aQProviderInfo.szProviderLocation = provider.Location;
            aQProviderInfo.szProviderName = provider.Name;
            // Reads provider.Specialty, so the provider must have a specialty set before this
            // call.
            aQProviderInfo.szSpecialtyAbbreviation = provider.Specialty.Abbreviation;

            if( ( rc = QAPI_SetProviderInfo2( hQSession, ref aQProviderInfo, ref aQStatus ) ) == false)
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool SetQuestionCategoryDetailLevel(
            int                  sessionHandle,
            QuestionCategory    category,
            ref Status           status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();

            // Sends the category id and its Threshold; GetQuestionCategories filled that Threshold
            // from dwDetailLevel.
            rc = QAPI_SetQCategoryDetailLevel( sessionHandle, category.Id, category.Threshold, ref aQStatus);
            if( !rc )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            
            return rc;
        }

        internal static
        bool SetQuestionCategorySettings(
            int          sessionHandle,
             string     settings,
            ref Status   status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();

            // Sends the settings string whole, in the form GetQuestionCategorySettings returns.
            rc = QAPI_SetQCategoryDetailLevelSettings( sessionHandle, settings, ref aQStatus);
            if( !rc )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            
            return rc;
        }

        internal static
        bool SetScreeningState(
            int          sessionHandle,
            byte[]       screeningState,
            ref Status   status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();

            // screeningState must not be null. Its bytes are copied into unmanaged memory so the
            // engine gets a fixed address.
            IntPtr pData= Marshal.AllocHGlobal( screeningState.Length );
            Marshal.Copy( screeningState, 0, pData, screeningState.Length );

            rc = QAPI_SetScreeningState(
                sessionHandle,
                 screeningState.Length,
                 pData,
                ref aQStatus );

            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            // Freed after the call on both success and failure.
            Marshal.FreeHGlobal( pData );

            return rc;
        }

        internal static
        bool SetSpecialtyFilter(
            int          hQSession,
            string      specialtyFilter,
            ref Status  status )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();

            // Assigns and tests in one step. Status is filled only when the call fails.
            if( ( rc = QAPI_SetSpecialtyFilter( hQSession, specialtyFilter, ref aQStatus ) ) == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }

            return rc;
        }

        internal static
        bool SetUserInfo(
            int          hQSession,
            Patient     patient,
            ref Status  statusRet )
        {
            bool rc = false;
            QStatus aQStatus = new QStatus();
            QUser aQUser = new QUser();
            aQUser.cbSize = Marshal.SizeOf( aQUser );
            // The gender type is narrowed through short and stored in the int field.
            aQUser.eGenderType = (short) patient.Gender.GetGenderType();
            // The user type is always patient (2), whatever the caller's data.
            aQUser.eUserType = (short) QUserType.eUserPatient;
            aQUser.dwDOBDay = patient.DateOfBirth.Day;
            aQUser.dwDOBMonth = patient.DateOfBirth.Month;
            aQUser.dwDOBYear = patient.DateOfBirth.Year;
            aQUser.szFirstName = patient.FirstName;
            aQUser.szMiddleName = patient.MiddleName;
            aQUser.szLastName = patient.LastName;
            aQUser.szUserID = patient.Id;
            // Joins the non-empty name parts with single spaces. For example, "Ann", "" and "Lee"
            // give "Ann Lee". MiddleName and LastName must be non-null because their lengths are
            // read.
            string name = patient.FirstName;
            if ( patient.MiddleName.Length > 0 )
            {
                if ( name.Length > 0 )
                {
                    name += " ";
                }
                name += patient.MiddleName;
            }
            if ( patient.LastName.Length > 0 )
            {
                if ( name.Length > 0 )
                {
                    name += " ";
                }
                name += patient.LastName;
            }
            aQUser.szName = name;

            // Sends the whole QUser record, including the joined full name in szName.
            rc = QAPI_SetUserInfo( hQSession, ref aQUser, ref aQStatus );
            if ( rc == false )
            {
                statusRet.ErrorCode = aQStatus.erc;
                statusRet.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }

        internal static
        bool UndoProcessAnswers(
            int        sessionHandle,
            ref Status status )
        {
            bool rc = true;
            QStatus aQStatus = new QStatus();
            // Reverses the last answer processing; CanUndoProcessAnswers asks whether this is
            // possible.
            rc = QAPI_UndoProcessAnswers( sessionHandle, ref aQStatus );
            if ( rc == false )
            {
                status.ErrorCode = aQStatus.erc;
                status.ErrorDescription = MapAPIErrorCodeToString( aQStatus );
            }
            return rc;
        }
        #endregion // #region QWebAPI C# Methods

    }
    #endregion // #region QWebAPI - QWebAPI PInvokes

    #endregion

}
