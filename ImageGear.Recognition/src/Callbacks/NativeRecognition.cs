using System;
using System.Runtime.InteropServices;
using System.Text;
using ImageGear.Recognition;

namespace ImageGear.Recognition.Callbacks
{
	internal class NativeRecognition
	{
        #region RecAPI 

        #region Initialization functions
        //int RECAPI RecInitPlus(const char *szConfigPath,const char *szLanguage)
        [DllImport("RecAPIPlus.dll")]
		public static extern int RecInitPlus(string szConfigPath, string szLanguage);
        //int RECAPI RecQuitPlus(void)
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecQuitPlus();
        //int RECAPI kRecInit(const char *kernelPath,const char *modulePath);
        [DllImport("kernelapi.dll")]
        public static extern int kRecInit(string kernelPath, string modulePath);
        //int RECAPI kRecQuit();
        [DllImport("kernelapi.dll")]
        public static extern int kRecQuit();
        //int RECAPI kRecSetLicense(const char *name,const char *sequenceNumber);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetLicense(String name, String sequenceNumber);
        //int RECAPI kRecGetErrorUIText(const unsigned short level, const unsigned short code,const char *lng, char *errorText, int *bufferSize);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetErrorUIText(int level, int code, string lng, StringBuilder errorText, out int bufferSize);
        /// <summary>
        /// This overload takes a caller-owned unmanaged buffer instead of a StringBuilder. The
        /// marshaler copies nothing back, so the caller reads the text itself, for example with
        /// Marshal.PtrToStringAnsi, and frees the buffer itself. IntPtr.Zero can also be passed
        /// here to hand the native side a null pointer.
        /// </summary>
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetErrorUIText(int level, int code, string lng, IntPtr errorText, out int bufferSize);
        //int RECAPI kRecGetLastError(LRCODE *pcode,char *szMessage,int bufferSize);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetLastError(out Int32 pcode, StringBuilder szMessage, int bufferSize);
        #endregion

        #region Images: create,load,save
        //int RECAPI kRecSetImgFormat(UINT32 recApi,IMG_LINEORDER lineOrder,IMG_PADDING padding, IMG_RGBORDER rgbOrder);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgFormat(int recApi, IMG_LINEORDER lineOrder, IMG_PADDING padding, IMG_RGBORDER rgbOrder);
        //int RECAPI kRecIsImgPalette(const UINT32 recApi,const LPIMGDATA data,const IMAGINDEX index,int *isPalette);
        [DllImport("kernelapi.dll")]
        public static extern int kRecIsImgPalette(int recApi, IntPtr data, IMAGINDEX index, out int isPalette);
        //int RECAPI kRecSetImgPalette(LPIMGDATA data,LPIMGPALETTE palette);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgPalette(IntPtr data, IntPtr palette);
        /// <summary>
        /// This overload hands over the palette as a byte array. Because byte is blittable, the
        /// array is pinned for the duration of the call and the native side receives a pointer to
        /// its first element. The array must therefore be at least as large as the native palette
        /// structure. It is an [In] parameter only, so changes made by the native side are not
        /// guaranteed to show in the array, unlike kRecGetImgPalette, whose array is marked [In]
        /// [Out].
        /// </summary>
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgPalette(IntPtr data, byte[] palette);
        //int RECAPI kRecGetImgPalette(const UINT32 recApi, const LPIMGDATA data, const IMAGINDEX index, LPIMGPALETTE palette);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgPalette(int recApi, IntPtr data, IMAGINDEX index, [In] [Out] byte[] palette);
        //int RECAPI kRecLoadImgM(const UINT32 recApi, const LPIMGDATA src,LPIMG_INFO imgInfo,LPIMGDATA *dst);
        [DllImport("kernelapi.dll")]
        public static extern int kRecLoadImgM(int recApi, IntPtr src, ref IMG_INFO imgInfo, out IntPtr dst);
        //int RECAPI kRecLoadImgF(int recApi,const char *filename,LPIMGDATA *data,int distType);
        [DllImport("kernelapi.dll")]
        public static extern int kRecLoadImgF(int recApi, string filename, out IntPtr data, int distType);
        //int RECAPI kRecFreeImg(LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecFreeImg(IntPtr data);
        //int RECAPI kRecSaveImgF(int recApi, const char *name, int format, LPIMGDATA data, const IMAGINDEX index, BOOL packed);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSaveImgF(int recApi, string name, int format, IntPtr data, IMAGINDEX index, bool packed);
        //kRecStartWriteImg(const UINT32 recApi, LPIMG_INFO imgInfo);
        [DllImport("kernelapi.dll")]
        public static extern int kRecStartWriteImg(int recApi, ref IMG_INFO imgInfo);
        //int RECAPI kRecWriteImg(const UINT32 recApi, const LPIMGDATA subData);
        [DllImport("kernelapi.dll")]
        public static extern int kRecWriteImg(int recApi, IntPtr subData);
        //int RECAPI kRecStopWriteImg(const UINT32 recApi, LPIMGDATA *data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecStopWriteImg(int recApi, out IntPtr data);
        #endregion

        #region Multipage: create, convert, save images
        //int RECAPI kRecRecognize(const UINT32 recApi ,LPREC_CONTEXT *recContext, LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecRecognize(int recApi, IntPtr recContext, IntPtr data);

        //int RECAPI RecCreateDoc(int recAPI,const char * name,LPREC_CONTEXT *context,int distType);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecCreateDoc(int recApi, string name, out IntPtr context, int distType);
        //int RECAPI RecOpenDoc(int recAPI,const char * name,LPREC_CONTEXT *context);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecOpenDoc(int recApi, string name, out IntPtr context);
        //int RECAPI RecSaveDoc(int recAPI,LPREC_CONTEXT context,const char * name);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecSaveDoc(int recApi, IntPtr context, string name);
        //int RECAPI RecGetPageCount(int recAPI,LPREC_CONTEXT context,int *pageCount);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecGetPageCount(int recApi, IntPtr context, out int pageCount);
        //int RECAPI RecInsertPage(int recAPI,LPREC_CONTEXT context, LPIMGDATA data,int pageNum);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecInsertPage(int recApi, IntPtr context, IntPtr data, int pageNum);
        //int RECAPI RecUpdatePage(int recAPI,LPREC_CONTEXT context,int pageNum,LPIMGDATA data);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecUpdatePage(int recApi, IntPtr context, int pageNum, IntPtr data);
        //int RECAPI RecDeletePage(int recAPI,LPREC_CONTEXT context,int pageNum);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecDeletePage(int recApi, IntPtr context, int pageNum);
        //int RECAPI RecMovePage(int recAPI,LPREC_CONTEXT context,int srcN,int destN);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecMovePage(int recApi, IntPtr context, int srcN, int destN);

        //int RECAPI RecConvert2Doc(int recAPI,LPREC_CONTEXT context,const char *output);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecConvert2Doc(int recApi, IntPtr context, string output);

        //int RECAPI RecCloseDoc(int recAPI,LPREC_CONTEXT context);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecCloseDoc(int recApi, IntPtr context);
        #endregion

        #region Behaviour: code pages, diacritic marks, unicode, direct text etc.
        //int RECAPI kRecGetCodePage(const UINT32 recApi,char *codePageName, int bufferSize);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetCodePage(int recApi, StringBuilder codePageName, int bufferSize);
        //int RECAPI kRecSetCodePage(const UINT32 recApi,const char *codePageName);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetCodePage(int recApi, string codePageName);
        //int RECAPI RecSetOutputLevel(int recAPI,int level);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecSetOutputLevel(int recApi, ImGearRecOutputLevel level);
        //int RECAPI RecGetOutputLevel(int recAPI,int *level);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecGetOutputLevel(int recApi, out ImGearRecOutputLevel level);
        //int RECAPI kRecSetMissingSymbol(const UINT32 recApi,WORD missing)
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecSetMissingSymbol(int recApi, char missing);
        //int RECAPI kRecGetMissingSymbol(const UINT32 recApi,WORD *missing);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecGetMissingSymbol(int recApi, out char missing);
        //int RECAPI kRecSetRejectionSymbol(const UINT32 recApi,WORD rejected);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecSetRejectionSymbol(int recApi, char rejected);
        //int RECAPI kRecGetRejectionSymbol(const UINT32 recApi,WORD *rejected);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecGetRejectionSymbol(int recApi, out char rejected);
        //int RECAPI kRecCheckCodePage(const UINT32 recApi,const char *codePageName,int bufferSize);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecCheckCodePage(int recApi, StringBuilder codePageName, int bufferSize);
        //int RECAPI kRecGetFirstCodePage(char *codePageName,int bufferSize);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetFirstCodePage(StringBuilder codePageName, int bufferSize);
        //int RECAPI kRecGetNextCodePage(char *codePageName,int bufferSize);
        [DllImport("kernelapi.dll")] 
        public static extern int kRecGetNextCodePage(StringBuilder codePageName, int bufferSize);
        //int RECAPI kRecGetCodePageInfo(const char *cpName,char *cpInfo,int cpSize,int *cpType);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetCodePageInfo(string cpName, StringBuilder cpInfo, int cpSize, out ImGearRecOutputCodePageType cpType);
        //int RECAPI RecSetOutputFormat(int recAPI,const char *szOutput);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecSetOutputFormat(int recApi, string szOutput);
        //int RECAPI RecGetOutputFormat(int recAPI,char *szOutput,int cbLen);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecGetOutputFormat(int recApi, StringBuilder szOutput, int cbLen);
        //int RECAPI RecGetFirstOutputFormat(char *szOutput,int cbLen);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecGetFirstOutputFormat(StringBuilder szOutput, int cbLen);
        //int RECAPI RecGetNextOutputFormat(char *szOutput,int cbLen);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecGetNextOutputFormat(StringBuilder szOutput, int cbLen);
        //int RECAPI RecGetOutputFormatInfo(const char *name,OUTPUTCONVERTERINFO *info);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecGetOutputFormatInfo(string name, out OUTPUTCONVERTERINFO info);
        //int RECAPI kRecConvertCodePage2Unicode(const UINT32 recApi,BYTE *ln,UNSIGNED *len,WORD *unicode);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecConvertCodePage2Unicode(int recApi, ref byte ln, ref UInt32 len, out char unicode);
        //int RECAPI kRecConvertUnicode2CodePage(const UINT32 recApi,WORD symbol,BYTE *ln,UNSIGNED *len);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecConvertUnicode2CodePage(int recApi, char symbol, out byte ln, ref UInt32 len);
        //int RECAPI kRecGetLanguages(const UINT32 recApi,int langTable[32]);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetLanguages(int recApi, [In] [Out] int[] langTable);
        //int RECAPI kRecSetLanguages(const UINT32 recApi,int langTable[32]);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetLanguages(int recApi, [In] [Out] int[] langTable);
        //int RECAPI kRecGetSpell(const UINT32 recApi,int *spell);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetSpell(int recApi, out int spell);
        //int RECAPI kRecSetSpell(const UINT32 recApi,int spell);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetSpell(int recApi, int spell);
        //int RECAPI kRecGetSpellLanguage(const UINT32 recApi,int *language);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetSpellLanguage(int recApi, out ImGearRecLanguage language);
        //int RECAPI kRecSetSpellLanguage(const UINT32 recApi,int language);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetSpellLanguage(int recApi, ImGearRecLanguage language);
        //int RECAPI kRecGetFirstSpellLanguage(int * language);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetFirstSpellLanguage(out ImGearRecLanguage language);
        //int RECAPI kRecGetNextSpellLanguage(int * language);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetNextSpellLanguage(out ImGearRecLanguage language);
        //int RECAPI kRecGetVerticalDictionaries(int recApi, char* dictionaries, int bufferSize, int* autoDetect);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetVerticalDictionaries(int recApi, StringBuilder dictionaries, int bufferSize, out int autoDetect);
        //int RECAPI kRecSetVerticalDictionaries(int recApi, const char* dictionaries, int autoDetect);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetVerticalDictionaries(int recApi, string dictionaries, int autoDetect);
        //int RECAPI kRecGetFilterPlus(const UINT32 recApi,char *filterList, int bufferSize);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecGetFilterPlus(int recApi, StringBuilder filterList, int bufferSize);
        //int RECAPI kRecSetFilterPlus(const UINT32 recApi,const char *filterList);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecSetFilterPlus(int recApi, string filterList);
        //int RECAPI kRecGetLanguagesPlus(const UINT32 recApi,char *langList, int bufferSize);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecGetLanguagesPlus(int recApi, StringBuilder langList, int bufferSize);
        //int RECAPI kRecSetLanguagesPlus(const UINT32 recApi,const char *langList);
        [DllImport("kernelapi.dll", CharSet = CharSet.Unicode)]
        public static extern int kRecSetLanguagesPlus(int recApi, string langList);
        //int RECAPI kRecGetDefaultFilter(const int recApi,int *defFilter);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetDefaultFilter(int recApi, out ImGearRecFilter defFilter);
        //int RECAPI kRecSetDefaultFilter(const int recApi,int defFilter);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetDefaultFilter(int recApi, ImGearRecFilter defFilter);
        //int RECAPI kRecGetDefaultFillingMethod(const UINT32 recApi,int *method);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetDefaultFillingMethod(int recApi, out ImGearRecFillingMethod method);
        //int RECAPI kRecSetDefaultFillingMethod(const UINT32 recApi,int method);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetDefaultFillingMethod(int recApi, ImGearRecFillingMethod method);
        //int RECAPI kRecGetSpellCorrection(const int recApi,int *spellCorr);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetSpellCorrection(int recApi, out int spellCorr);
        //int RECAPI kRecSetSpellCorrection(const int recApi,int spellCorr);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetSpellCorrection(int recApi, int spellCorr);
        //int RECAPI kRecGetDecompMethod(const int recApi,int *decompMethod);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetDecompMethod(int recApi, out ImGearRecDecompositionMethod decompMethod);
        //int RECAPI kRecSetDecompMethod(const int recApi,int decompMethod);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetDecompMethod(int recApi, ImGearRecDecompositionMethod decompMethod);
        //int RECAPI kRecGetNongriddedTableDetect(const int recApi,int *nongriddedTableDetect);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetNongriddedTableDetect(int recApi, out int nongriddedTableDetect);
        //int RECAPI kRecSetNongriddedTableDetect(const int recApi,int nongriddedTableDetect);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetNongriddedTableDetect(int recApi, int nongriddedTableDetect);
        //int RECAPI kRecGetForceSingleColumn(const int recApi,int *forceSingleColumn);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetForceSingleColumn(int recApi, out int forceSingleColumn);
        //int RECAPI kRecSetForceSingleColumn(const int recApi,int forceSingleColumn);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetForceSingleColumn(int recApi, int forceSingleColumn);
        #endregion

        #region Zone manipulation, locate zones
        //int RECAPI kRecGetZoneCount(const LPIMGDATA data, int *zoneCount);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetZoneCount(IntPtr data, out int zoneCount);
        //int RECAPI kRecGetZoneInfo(const LPIMGDATA data,const IMAGINDEX index,LPZONE zone, int zoneNum);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetZoneInfo(IntPtr data, IMAGINDEX index, ref ZONE zone, int zoneNum);

        //int RECAPI kRecInsertZone(const LPIMGDATA data,const IMAGINDEX index,LPZONE zone,int zoneNum);
        [DllImport("kernelapi.dll")]
        public static extern int kRecInsertZone(IntPtr data, IMAGINDEX index, ref ZONE zone, int zoneNum);
        //int RECAPI kRecDeleteAllZones(LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecDeleteAllZones(IntPtr data);
        //int RECAPI kRecSaveZones(const LPIMGDATA data,const char *filename);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSaveZones(IntPtr data, string filename);
        //int RECAPI kRecLoadZones(LPIMGDATA data, const char *filename);
        [DllImport("kernelapi.dll")]
        public static extern int kRecLoadZones(IntPtr data, string filename);
        //int RECAPI kRecLocateZones(const UINT32 recAPI, LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecLocateZones(int recApi, IntPtr data);
        //int RECAPI kRecInitZone(LPZONE zone);
        [DllImport("kernelapi.dll")]
        public static extern int kRecInitZone(ref ZONE zone);
        //int RECAPI kRecCopyOCRZones(const LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecCopyOCRZones(IntPtr data);
        #endregion

        #region Modules api
        //int RECAPI kRecGetModulesInfo(void *pInfo, int *defCount);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetModulesInfo(out IntPtr pInfo, out int defCount);
        #endregion

        #region Recognition parameters api
        //int RECAPI kRecSetMorFaxed(const UINT32 recApi,int morFaxed);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetMorFaxed(int recApi, int morFaxed);
        //int RECAPI kRecGetMorFaxed(const UINT32 recApi,int *morFaxed);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetMorFaxed(int recApi, out int morFaxed);
        //int RECAPI kRecSetImgDeskew(const UINT32 recApi, UINT32 deskew);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgDeskew(int recApi, ImGearRecDeskewMode deskew);
        //int RECAPI kRecGetImgDeskew(const UINT32 recApi, UINT32 *deskew);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgDeskew(int recApi, out ImGearRecDeskewMode deskew);
        //int RECAPI kRecSetImgDespeckleMode(const UINT32 recApi,UINT32 despeckle);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgDespeckleMode(int recApi, int despeckle);
        //int RECAPI kRecGetImgDespeckleMode(const UINT32 recApi,UINT32 *despeckle);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgDespeckleMode(int recApi, out int despeckle);
        //int RECAPI kRecSetImgInvert(const UINT32 recApi,UINT32 invert);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgInvert(int recApi, ImGearRecInvertMode invert);
        //int RECAPI kRecGetImgInvert(const UINT32 recApi,UINT32 *invert);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgInvert(int recApi, out ImGearRecInvertMode invert);
        //int RECAPI kRecSetImgRotation(const UINT32 recApi, UINT32 rotation);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgRotation(int recApi, ImGearRecOrientationMode rotation);
        //int RECAPI kRecGetImgRotation(const UINT32 recApi,UINT32 *rotation);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgRotation(int recApi, out ImGearRecOrientationMode rotation);
        //int RECAPI kRecSetImgConvMode(const UINT32 recApi,UINT32 convMode);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgConvMode(int recApi, ImGearRecReductionMode convMode);
        //int RECAPI kRecGetImgConvMode(const UINT32 recApi,UINT32 *convMode);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgConvMode(int recApi, out ImGearRecReductionMode convMode);
        //int RECAPI kRecSetImgBinarizationMode(const UINT32 recApi,UINT32 binarMode);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgBinarizationMode(int recApi, ImGearRecReductionMode binarMode);
        //int RECAPI kRecGetImgBinarizationMode(const UINT32 recApi,UINT32 *binarMode);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgBinarizationMode(int recApi, out ImGearRecReductionMode binarMode);
        //int RECAPI kRecSetImgBrightness(const UINT32 recApi,UINT32 brightness);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgBrightness(int recApi, int brightness);
        //int RECAPI kRecGetImgBrightness(const UINT32 recApi,UINT32 *brightness);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgBrightness(int recApi, out int brightness);
        //int RECAPI kRecSetImgThreshold(const UINT32 recApi,UINT32 threshold);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgThreshold(int recApi, int threshold);
        //int RECAPI kRecGetImgThreshold(const UINT32 recApi,UINT32 *threshold);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgThreshold(int recApi, out int threshold);
        //int RECAPI kRecSetImgResolEnhancement(const UINT32 recApi, UINT32 resolEnhancement);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgResolEnhancement(int recApi, ImGearRecResEnhancementMode resolEnhancement);
        //int RECAPI kRecGetImgResolEnhancement(const UINT32 recApi,UINT32 *resolEnhancement);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgResolEnhancement(int recApi, out ImGearRecResEnhancementMode resolEnhancement);
        //int RECAPI kRecSetImgSlope(const UINT32 recApi,UINT32 slope);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetImgSlope(int recApi, int slope);
        //int RECAPI kRecGetImgSlope(const UINT32 recApi,UINT32 *slope);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgSlope(int recApi, out int slope);
        #endregion

        #region Processing images
        //int RECAPI kRecGetStatistics(const UINT32 recApi,LPSTATISTIC statistic);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetStatistics(int recApi, ref STATISTIC statistic);
        //int RECAPI kRecGetImgInfo(const UINT32 recApi, const LPIMGDATA data, IMAGINDEX index, LPIMG_INFO info);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetImgInfo(int recApi, IntPtr data, IMAGINDEX index, ref IMG_INFO info);
        //int RECAPI kRecClearImgArea(const UINT32 recApi,const LPIMGDATA data,const LPRECT area);
        [DllImport("kernelapi.dll")]
        public static extern int kRecClearImgArea(int recApi, IntPtr data, ref RECT area);
        //int RECAPI kRecClearImgArea(const UINT32 recApi,const LPIMGDATA data,const LPZONE zone);
        [DllImport("kernelapi.dll")]
        public static extern int kRecClearImgArea(int recApi, IntPtr data, IntPtr zone);
        //int RECAPI kRecDeskewImg(const UINT32 recApi,LPIMGDATA data,int horResolution);
        [DllImport("kernelapi.dll")]
        public static extern int kRecDeskewImg(int recApi, IntPtr data, int horResolution);
        //int RECAPI kRecDespeckleImg(const UINT32 recApi,LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecDespeckleImg(int recApi, IntPtr data);
        //int RECAPI kRecDetectImgSkew(const UINT32 recApi,LPIMGDATA data, int *angleTenth,UINT32 *rotation);
        [DllImport("kernelapi.dll")]
        public static extern int kRecDetectImgSkew(int recApi, IntPtr data, out int angleTenth, out ImGearRecOrientationMode rotation);
        //int RECAPI kRecInvertImgArea(const UINT32 recApi,LPIMGDATA data,const LPRECT area);
        [DllImport("kernelapi.dll")]
        public static extern int kRecInvertImgArea(int recApi, IntPtr data, ref RECT area);
        //int RECAPI kRecInvertImgArea(const UINT32 recApi, LPIMGDATA data, LPZONE zone);
        [DllImport("kernelapi.dll")]
        public static extern int kRecInvertImgArea(int recApi, IntPtr data, IntPtr zone);
        //int RECAPI kRecRotateImg(const UINT32 recApi,LPIMGDATA data, UINT32 mode);
        [DllImport("kernelapi.dll")]
        public static extern int kRecRotateImg(int recApi, IntPtr data, ImGearRecOrientationMode mode);
        //int RECAPI kRecPreprocessImg(const UINT32 recApi,LPIMGDATA data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecPreprocessImg(int recApi, IntPtr data);
        //int RECAPI kRecGetPreserveOriginalImg(const UINT32 recApi,UINT32 *original);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetPreserveOriginalImg(int recApi, out int original);

        //int RECAPI kRecConvertImg2BW(const UINT32 recApi,const LPIMGDATA data,UINT32 reductionMode,UINT32 binarThreshold,int binarSlope,UINT32 resEnhance, LPIMGDATA *dest);
        [DllImport("kernelapi.dll")]
        public static extern int kRecConvertImg2BW(int recApi, IntPtr data, ImGearRecReductionMode reductionMode, int binarThreshold, int binarSlope, ImGearRecResEnhancementMode resEnhance, out IntPtr dest);

        #endregion

        #region Recognition
        //int RECAPI kRecTransformCoordinates(const LPIMGDATA data,IMAGINDEX fromIndex,IMAGINDEX toIndex, int old,LPPOINT point);
        [DllImport("kernelapi.dll")]
        public static extern int kRecTransformCoordinates(IntPtr data, IMAGINDEX fromIndex, IMAGINDEX toIndex, int old, ref POINT point);
        //int RECAPI kRecTransformCoordinates(const LPIMGDATA data,IMAGINDEX fromIndex,IMAGINDEX toIndex, int old,LPRECT rect);
        [DllImport("kernelapi.dll")]
        public static extern int kRecTransformCoordinates(IntPtr data, IMAGINDEX fromIndex, IMAGINDEX toIndex, int old, ref RECT rect);
        //int RECAPI kRecStartReadImg(const UINT32 recApi,LPIMGDATA data,const IMAGINDEX index,LPZONE zone,UINT32 rotate,WORD *resultIds);
        [DllImport("kernelapi.dll")]
        public static extern int kRecStartReadImg(int recApi, IntPtr data, IMAGINDEX index, IntPtr zone, ImGearRecOrientationMode rotate, out UInt16 resultIds);
        //int RECAPI kRecReadImg(const UINT32 recApi, LPREC_CONTEXT recContext);
        [DllImport("kernelapi.dll")]
        public static extern int kRecReadImg(int recApi, IntPtr recContext);
        //int RECAPI kRecStopReadImg(const UINT32 recApi);
        [DllImport("kernelapi.dll")]
        public static extern int kRecStopReadImg(int recApi);
        //int RECAPI kRecDetectFillingMethod(const UINT32 recApi,LPZONE zone,int* fillingMethod);
        [DllImport("kernelapi.dll")]
        public static extern int kRecDetectFillingMethod(int recApi, IntPtr zone, out ImGearRecFillingMethod fillingMethod);
        //int RECAPI kRecDetectFillingMethod(const int recApi,const LPIMGDATA data,LPZONE zone);
        [DllImport("kernelapi.dll")]
        public static extern int kRecDetectFillingMethod(int recApi, IntPtr data, IntPtr zone);
        //int RECAPI kRecFreeRecognitionData(LPREC_CONTEXT recContext);
        [DllImport("kernelapi.dll")]
        public static extern int kRecFreeRecognitionData(IntPtr context);
        //int RECAPI kRecGetLetters(const LPREC_CONTEXT recContext,const IMAGINDEX index,LPLETTER *let,int* letCount);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetLetters(IntPtr recContext, IMAGINDEX index, out IntPtr let, out int letCount);
        //int RECAPI kRecSetLetters(const LETTERSTRENGTH strength,const LPREC_CONTEXT recContext,const IMAGINDEX index,const LPLETTER let,UINT letCount);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetLetters(LETTERSTRENGTH strength, IntPtr recContext, IMAGINDEX index, IntPtr let, int letCount);
        //int RECAPI kRecFree(void *data);
        [DllImport("kernelapi.dll")]
        public static extern int kRecFree(IntPtr data);
        #endregion

        #region Progress monitor
        //int KRECAPI kRecSetCBProgMon(UINT32 recApi, LPKRECCBPROGMON callback, LPVOID pUserParam);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetCBProgMon(int recApi, ProgressCallback callback, IntPtr pUserParam);
        #endregion

        #region Load/Save Settings API
        //int RECAPI RecLoadSettings(int recAPI,const char *pFileName);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecLoadSettings(int recApi, string pFileName);
        //int RECAPI RecSaveSettings(int recAPI,const char *pFileName);
        [DllImport("RecAPIPlus.dll")]
        public static extern int RecSaveSettings(int recApi, string pFileName);
        //int RECAPI kRecSetDefaults(int recAPI); 
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetDefaults(int recApi);
        #endregion

        #region User Dictionary
        //int RECAPI kRecSetTrainingFileName( const UINT32 recApi, const char *pFileName ); 
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetTrainingFileName(int recApi, string pFileName);
        //int RECAPI kRecGetTrainingFileName( const UINT32 recApi, char *tmpFile, int buffSize );
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetTrainingFileName(int recApi, StringBuilder tmpFile, int buffSize);
        //int RECAPI kRecSetUserDictionary( const unsigned recAPI, const char* login, const char* password )
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetUserDictionary(int recApi, string login, string password);
        //int RECAPI kRecSetUserDictionary( const unsigned recAPI, const char* login, void* Password )
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetUserDictionary(int recApi, string login, IntPtr password);
        //int RECAPI kRecOpenMaintenanceUD( unsigned recAPI )
        [DllImport("kernelapi.dll")]
        public static extern int kRecOpenMaintenanceUD(int recApi);
        //int RECAPI kRecCloseMaintenanceUD( unsigned recAPI )
        [DllImport("kernelapi.dll")]
        public static extern int kRecCloseMaintenanceUD(int recApi);
        //int RECAPI kRecSaveUD( const unsigned recAPI, const char *section, unsigned nSaveStyle )
        [DllImport("kernelapi.dll")]
        public static extern int kRecSaveUD(int recApi, string section, UDSAVESTYLE nSaveStyle);
        //int RECAPI kRecAddItemUD( const unsigned recAPI, const char *section, wchar_t *strItem, int itemLen )
        [DllImport("kernelapi.dll")]
        public static extern int kRecAddItemUD(int recApi, string section, [MarshalAs(UnmanagedType.LPWStr)] string strItem, int itemLen);
        //int RECAPI kRecDeleteItemUD( const unsigned recAPI, const char *section, wchar_t *strItem, int itemLen )
        [DllImport("kernelapi.dll")]
        public static extern int kRecDeleteItemUD(int recApi, string section, [MarshalAs(UnmanagedType.LPWStr)] string strItem, int itemLen);
        //int RECAPI kRecGetFirstItemUD( const unsigned recAPI, const char *section, wchar_t *strItem, int buffLen, unsigned* nFreq )
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetFirstItemUD(int recApi, string section, [MarshalAs(UnmanagedType.LPWStr)] StringBuilder strItem, int buffLen, out UInt32 nFreq);
        //int RECAPI kRecGetNextItemUD( const unsigned recAPI, wchar_t *strItem, int buffLen, unsigned* nFreq )
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetNextItemUD(int recApi, [MarshalAs(UnmanagedType.LPWStr)] StringBuilder strItem, int buffLen, out UInt32 nFreq);
        //int RECAPI kRecGetFirstSectionUD( const unsigned recAPI, char *section, int buffLen )
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetFirstSectionUD(int recApi, StringBuilder section, int buffLen);
        //int RECAPI kRecGetNextSectionUD( const unsigned recAPI, char *section, int buffLen )
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetNextSectionUD(int recApi, StringBuilder section, int buffLen);
        //int RECAPI kRecGetUDState( const unsigned recAPI, int* state )
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetUDState(int recApi, out int state);
        #endregion

        #region RecognitionMasterTradeoff
        //int RECAPI kRecSetRMTradeoff(const UINT32 recApi, INT32 tradeoff);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetRMTradeoff(int recApi, ImGearRecTradeoff tradeoff);
        //int RECAPI kRecGetRMTradeoff(const UINT32 recApi, INT32 *tradeoff);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetRMTradeoff(int recApi, out ImGearRecTradeoff tradeoff);
        #endregion

        #region Direct Text Output
        //int RECAPI kRecConvert2DTXT(const UINT32 recApi,LPREC_CONTEXT *context,int contextNumber, const char *pFileName);
        [DllImport("kernelapi.dll")]
        public static extern int kRecConvert2DTXT(int recApi, IntPtr[] context, int contextNumber, string pFileName);
        //int RECAPI kRecGetDTXTFormat(const UINT32 recApi, INT32 *dtxtOption);
        [DllImport("kernelapi.dll")]
        public static extern int kRecGetDTXTFormat(int recApi, out ImGearRecDirectTextFormat dtxtOption);
        //int RECAPI kRecSetDTXTFormat(const UINT32 recApi, INT32 dtxtOption);
        [DllImport("kernelapi.dll")]
        public static extern int kRecSetDTXTFormat(int recApi, ImGearRecDirectTextFormat dtxtOption);
        #endregion

        #endregion
    }
}
