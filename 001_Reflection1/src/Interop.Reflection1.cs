namespace Reflection1
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Defines the enumeration Constants, with following values: 
    /// rcTrue = -1, rcFalse = 0, rcDefaultOptions = 0, rcNone = 0, rcEnabled = -1, 
    /// rcDisabled = 0, rcPartiallyEnabled = -2, rcDefault = 2, rcWebOpenAlways = 0, 
    /// rcWebOpenNever = 1, rcWebOpenAskUser = 2, rcLogoff = -1, rcNoLogoff = 0, 
    /// rcNoTranslation = 1, rcNoDisplay = 2, rcQuietDisplay = 2, rcAllowKeystrokes = 4, rcIgnoreBlockMode = 8, 
    /// rcIgnoreCase = 16, rcDecodePassword = 32, rcHexData = 64, rcSelection = 16, rcScreen = 32, 
    /// rcAll = 64, rcWrappedRegion = 256, rcRectRegion = 512, rcAsPlainText = 1024, rcAsTableText = 2048, 
    /// rcAsRichText = 4096, rcAsBitmap = 8192, rcNormalKey = 0, rcAltKey = 1, rcOptionKey = 1, 
    /// rcAlt = 1, rcCtrlKey = 2, rcCtrl = 2, rcShiftKey = 4, rcShift = 4, 
    /// rcASCII = 0, rcBinary = 1, rcLabels = 2, rcImage = 2, rcAutoDetect = 3, 
    /// rcScan = 5, rcSettings = 1, rcCurrentProduct = 15, rcKeymap = 2, rcToolbar = 3, 
    /// rcColors = 4, rcHotspots = 5, rcConnection = 7, rcMenumap = 36, rcProfile = 6, 
    /// rcUnknown = 14, rcAllDefaults = 14, rcVBADefaults = 16, rcCancel = 4, rcAskUser = 0, 
    /// rcOverwrite = 1, rcDelete = 5, rcAppend = 2, rcRename = 6, rcUpdate = 7, 
    /// rcSkip = 8, rcResume = 9, rcUseRemote = 10, rcPurge = 11, rcDOSCharacterSet = 1, 
    /// rcWindowsCharacterSet = 0, rcRLE = 1, rcHuffman = 2, rcNegotiate = 1, rcAlways = 2, 
    /// rcNever = 3, rcHP1000 = 3, rcHP3000 = 4, rcVMS = 5, rcOpenVMS = 5, 
    /// rcUNIX = 6, rcOther = 7, rcUnisys = 8, rcMPE = 1, rcMPEOnly = 2, 
    /// rcPOSIX = 3, rcAuto = 4, rcAnonymous = 1, rcNoLogInDialog = 2, rcSimple = 0, 
    /// rcWindowsBeep = 2, rcDOSBeep = 1, rcNoBeep = 4, rcHP = 1, rcDEC = 2, 
    /// rcHP2392A = 100, rcHP70092 = 101, rcHP70094 = 102, rcVT52 = 200, rcVT102 = 203, 
    /// rcVT220_7 = 205, rcVT220_8 = 206, rcVT300_7 = 207, rcVT300_8 = 208, rcVT400_7 = 210, 
    /// rcVT400_8 = 211, rcANSIBBS = 218, rcANSIUNIX = 219, rcTek401X = 220, rcADDS = 229, 
    /// rcWYSE50 = 230, rcWYSE60 = 231, rcDG215 = 232, rcT27 = 233, rcVELTEFEN = 3, 
    /// rcXmodem = 4, rcZmodem = 5, rcKermit = 6, rcFTP = 7, rcUseBitmap = 1, 
    /// rcStandardScroll = 2, rcDECSupplemental = 100, rcISOLatin1 = 101, rcISOLatin_1 = 101, rcPC437_English = 102, 
    /// rcPC850_Multilingual = 103, rcHPRoman8 = 104, rcHPRoman9 = 157, rcPC852_Slavic = 105, rcPC855_Cyrillic = 106, 
    /// rcPC857_Turkish = 107, rcPC860_Portuguese = 108, rcPC861_Icelandic = 109, rcPC863_CanadianFrench = 110, rcPC864_Arabic = 111, 
    /// rcPC865_Nordic = 112, rcPC866_Cyrillic = 113, rcPC869_ModernGreek = 114, rcISOLatin2 = 115, rcISOLatin_2 = 115, 
    /// rcISOLatin5 = 116, rcISOCyrillic = 116, rcISOLatin6 = 117, rcISOArabic = 117, rcISOLatin7 = 118, 
    /// rcISOGreek = 118, rcISOLatin8 = 119, rcISOHebrew = 119, rcISOLatin9 = 120, rcISOLatin_5 = 120, 
    /// rcISOLatin_9 = 156, rcShiftJIS = 121, rcJIS1990 = 122, rcJIS1983 = 123, rcJIS1978 = 124, 
    /// rcDECKanji1983 = 125, rcDECKanji1978 = 126, rcEUCKanji = 127, rcBig5 = 128, rcCCDC = 129, 
    /// rcGBChinese = 130, rcKorean = 131, rcHPGreek = 132, rcDECGreek = 133, rcPC437G_Greek = 134, 
    /// rcYUASCII = 135, rcJISKatakana = 136, rcNECN88 = 137, rcPC862_Hebrew = 138, rcHPHebrew = 139, 
    /// rcDECHebrew = 140, rc7BitHebrew = 141, rcDECCyrillic = 142, rcHPTurkish = 143, rcDECTurkish = 144, 
    /// rcPC220_Spanish = 145, rcPC437T_Turkish = 146, rcSBig5 = 147, rcThai988TISO = 148, rcThaiTISO = 149, 
    /// rcThaiKU = 150, rcThaiPrime = 151, rcDGInternational = 152, rcWindows1250 = 153, rcEastern_Europe_7bit = 135, 
    /// rcLatinGreek7 = 154, rcNoDither = 1, rcPartialDither = 2, rcFullDither = 3, rcUnlimitedScroll = -1, 
    /// rcScrollByPage = -2, rcScrollBy1 = 1, rcScrollBy2 = 2, rcScrollBy4 = 4, rcScrollBy8 = 8, 
    /// rcScrollBy16 = 16, rcScrollBy32 = 32, rcScrollBy64 = 64, rcScrollBy128 = 128, rcChecksum1Byte = 1, 
    /// rcChecksum2Byte = 2, rcCRC = 3, rcVT100 = 201, rcVT101 = 202, rcVT220 = 204, 
    /// rcVT320 = 209, rcVT420 = 212, rcWRQID = 213, rcVT240 = 214, rcVT241 = 215, 
    /// rcVT330 = 216, rcVT340 = 217, rcVT80 = 221, rcVT100J = 222, rcVT102J = 223, 
    /// rcVT220J = 224, rcVT240J = 225, rcVT282 = 226, rcVT286 = 227, rcVT382 = 228, 
    /// rcCompress = 1, rcRotate = 2, rcExpand = 3, rcUSASCII = 0, rcBritish = 1, 
    /// rcFrench = 3, rcGerman = 4, rcItalian = 5, rcNorwegian = 6, rcDanish = 16, 
    /// rcSwedish = 7, rcDutch = 24, rcSwissGerman = 9, rcEuropeanSpanish = 22, rcLatinSpanish = 23, 
    /// rcPortuguese = 12, rcFinnish = 17, rcCanadianEnglish = 21, rcFlemish = 25, rcCanadianFrench = 2, 
    /// rcSwissFrench = 8, rcEnglish = 0, rcJapanese = 26, rcLanguageUnknown = 255, rc4k = 4, 
    /// rc8k = 8, rc12k = 12, rc15k = 15, rcLine = 1, rcPage = 2, 
    /// rcVB = 1, rcRB = 1, rcRCL = 2, rcRBHost = 3, rcHost = 3, 
    /// rcVBLocal = 4, rcRBLocal = 4, rcOLEAutomation = 5, rcRCLHost = 6, rcRCLLocal = 7, 
    /// rcSetup = 8, rcFileTransfer = 9, rcHostDirectory = 10, rcTracing = 11, rcMenus = 12, 
    /// rcSavePasswords = 13, rcFileTransferReceive = 14, rcFileTransferSend = 15, rcSecondInstance = 16, rcUnsecureConnections = 17, 
    /// rcMenuConversion = 18, rcSpeakerOn = 1, rcSpeakerOff = 2, rcSpeakerDialing = 3, rcSpeakerLow = 4, 
    /// rcSpeakerMedium = 5, rcSpeakerHigh = 6, rcNotMapped = 0, rcVBCommand = 9, rcVBMacro = 8, 
    /// rcRBCommand = 1, rcRBScript = 2, rcBuiltInFunction = 3, rcTransmitString = 4, rcRCLCommand = 6, 
    /// rcDefaultMap = 7, rcReflection1 = 1, rcReflection2 = 2, rcReflection4 = 4, rcReflectionIBM = 8, 
    /// rcFTPClient = 16, rcReflectionX = 32, rcConnectionWizard = 64, rcSoftReset = 1, rcHardReset = 2, 
    /// rcSerialStats = 3, rcNormalScanCode = 0, rcExtendedScanCode = 1, rcExtendedE1ScanCode = 2, rcTraceDefault = 1, 
    /// rcTraceTimed = 2, rcTraceIncomingOnly = 3, rcTraceEvents = 4, rcRBSource = 8, rcVBSource = 9, 
    /// rcRCLSource = 13, rcMinimized = 1, rcMaximized = 2, rcNormal = 0, rcUser = 1, 
    /// rcModes = 2, rcDeviceControl = 3, rcDeviceModes = 4, rcToDevices = 5, rcEnhanceVideo = 6, 
    /// rcDefineField = 7, rc7BitLink = 1, rc8BitLink = 2, rcUserDefinedLink = 3, rcDCD = 1, 
    /// rcDSR = 2, rcCTS = 3, rcNoConnect = 1, rcAutoConnect = 54, rcConnectionDirectory = 3, 
    /// rcConnectionSetup = 4, rcUseSavedConnection = 5, rcOpenSettings = 6, rcNormalMode = 1, rcNumericMode = 2, 
    /// rcApplicationMode = 3, rcBackspaceKey = 1, rcDeleteKey = 2, rcAllFields = 1, rcModifiedFields = 2, 
    /// rcNoStatusLine = 1, rcIndicator = 2, rcHostWritable = 3, rcToPrinter = 1, rcToHost = 2, 
    /// rcLevel1 = 1, rcLevel2 = 2, rcLA210 = 3, rcUppercase = 1, rcLowercase = 2, 
    /// rcPreserveCase = 3, rcXmodemCRC = 1, rcXmodem1k = 2, rcReceiverOverruns = 1, rcParityErrors = 2, 
    /// rcFramingErrors = 3, rcReceiveBufferOverflow = 4, rcBreakDetect = 5, rcUnderline = 1, rcBlock = 4, 
    /// rcNoColor = -1, rcWhite = 0, rcGrey = 1, rcRed = 2, rcBlue = 3, 
    /// rcGreen = 4, rcYellow = 5, rcCyan = 6, rcMagenta = 7, rcBlack = 8, 
    /// rcDkGrey = 9, rcDkRed = 10, rcDkBlue = 11, rcDkGreen = 12, rcDkYellow = 13, 
    /// rcDkCyan = 14, rcDkMagenta = 15, rcAnsiWhite = 23, rcAnsiGrey = 24, rcAnsiRed = 20, 
    /// rcAnsiBlue = 17, rcAnsiGreen = 18, rcAnsiBrown = 22, rcAnsiCyan = 19, rcAnsiMagenta = 21, 
    /// rcAnsiBlack = 16, rcAnsiLtWhite = 31, rcAnsiLtRed = 28, rcAnsiLtBlue = 25, rcAnsiLtGreen = 26, 
    /// rcAnsiYellow = 30, rcAnsiLtCyan = 27, rcAnsiLtMagenta = 29, rcAttributeCharacter = 0, rcAttributeLine = 1, 
    /// rcAttributePage = 2, rcUSCR = 0, rcCRETX = 1, rcWyseCR = 0, rcWyseCRLF = 1, 
    /// rcWyseTAB = 2, rcNoCharacter = -1, rcPlainAttribute = 0, rcBlinkAttribute = 1, rcInverseAttribute = 2, 
    /// rcUnderlineAttribute = 4, rcBoldAttribute = 8, rcHalfbrightAttribute = 8, rcFunctionKeys = 16, rcWyseStatusOff = 0, 
    /// rcWyseStatusEdit = 1, rcWyseStatusStandard = 2, rcDefaultOrientation = 0, rcPortraitOrientation = 1, rcLandscapeOrientation = 2, 
    /// rcLeftButton = 513, rcMiddleButton = 516, rcRightButton = 514, rcLeftButton_DoubleClick = 521, rcMiddleButton_DoubleClick = 524, 
    /// rcRightButton_DoubleClick = 522, rcStatusBoxTitleBar = 1, rcChangesNever = 0, rcChangesAlways = -1, rcChangesAskUser = 2, 
    /// rcEnable = 1, rcDisable = 0, rcEventDisable = 2, rcEventReenable = 1, rcEventRemove = 3, 
    /// rcAllEvents = 0, rcNextEvent = 0, rcEvConnected = 2, rcEvDisconnected = 3, rcReflectionStart = 13, 
    /// rcReflectionExit = 14, rcTerminalKeystroke = 12, rcLoadSettingsFile = 15, rcTime = 11, rcTimeOfDay = 10, 
    /// rcSilence = 0, rcKbdEnabled = 1, rcBlockModeEnter = 16, rcBlockModeExit = 17, rcIsPassword = 1, 
    /// rcEnterPos = 6, rcExitPos = 7, rcDisplayString = 9, rcCommString = 8, rcAnyRow = 0, 
    /// rcAnyCol = 0, rcFileTransferDone = 19, rcT27SpecifyASCII = 0, rcT27SpecifyHex = 1, rcT27CRLF = 0, 
    /// rcT27CR = 1, rcT27LF = 0, rcT27CR_LF = 1, rcT27DC2TogglesForms = 0, rcT27DC2AdvDCP = 1, 
    /// rcT27ReturnFormsExits = 0, rcT27ReturnFormsNextLine = 1, rcLegacyCommNever = 0, rcLegacyCommAsNeeded = 1, rcLegacyCommOnly = 2, 
    /// rcAnyTerminalKey = 0, rcSilently = 1, rcWithPrompts = 2, rcMacro = 1, rcClipboard = 2, 
    /// rcDiscard = -1
    /// </summary>
    /// <remarks>
    /// This enumeration lists and defines Reflection constants.
    /// </remarks>
    public enum Constants
    {
        /// <summary>
        /// True is -1, not 1, matching the COM VARIANT_BOOL convention. Tests that compare against
        /// 1 will miss a true value returned by the control.
        /// </summary>
        rcTrue = -1,
        rcFalse = 0,
        /// <summary>
        /// Many members share one value, such as rcFalse, rcNone and rcDisabled, which are all 0.
        /// Enum.ToString and the debugger may show any of the names for such a value, so compare
        /// numbers, not names.
        /// </summary>
        rcDefaultOptions = 0,
        rcNone = 0,
        rcEnabled = -1,
        rcDisabled = 0,
        /// <summary>
        /// A third state beside rcEnabled (-1) and rcDisabled (0). Code that treats every nonzero
        /// value as enabled also treats this state as enabled.
        /// </summary>
        rcPartiallyEnabled = -2,
        rcDefault = 2,
        rcWebOpenAlways = 0,
        rcWebOpenNever = 1,
        rcWebOpenAskUser = 2,
        rcLogoff = -1,
        rcNoLogoff = 0,
        /// <summary>
        /// rcNoTranslation through rcHexData are distinct powers of two, so they can be OR'd into
        /// one options argument. For example, rcIgnoreCase | rcHexData equals 0x50.
        /// </summary>
        rcNoTranslation = 1,
        rcNoDisplay = 2,
        /// <summary>
        /// Same value as rcNoDisplay, so the two options cannot be told apart once combined.
        /// </summary>
        rcQuietDisplay = 2,
        rcAllowKeystrokes = 4,
        rcIgnoreBlockMode = 8,
        rcIgnoreCase = 0x10,
        rcDecodePassword = 0x20,
        rcHexData = 0x40,
        /// <summary>
        /// These region and format flags reuse the bits of rcIgnoreCase, rcDecodePassword and
        /// rcHexData. Only combine flags meant for the same argument, because 0x10 means both
        /// "ignore case" and "selection".
        /// </summary>
        rcSelection = 0x10,
        rcScreen = 0x20,
        rcAll = 0x40,
        rcWrappedRegion = 0x100,
        rcRectRegion = 0x200,
        /// <summary>
        /// The format flags start at bit 10 (0x400) so they can be OR'd with the region flags
        /// above. For example, rcSelection | rcAsPlainText equals 0x410.
        /// </summary>
        rcAsPlainText = 0x400,
        rcAsTableText = 0x800,
        rcAsRichText = 0x1000,
        rcAsBitmap = 0x2000,
        /// <summary>
        /// Key modifiers are bit flags: Alt 1, Ctrl 2, Shift 4. Ctrl+Shift is 6. The Key, Option
        /// and bare names are aliases of the same bits.
        /// </summary>
        rcNormalKey = 0,
        rcAltKey = 1,
        rcOptionKey = 1,
        rcAlt = 1,
        rcCtrlKey = 2,
        rcCtrl = 2,
        rcShiftKey = 4,
        rcShift = 4,
        rcASCII = 0,
        rcBinary = 1,
        rcLabels = 2,
        rcImage = 2,
        rcAutoDetect = 3,
        rcScan = 5,
        /// <summary>
        /// Settings-file content kinds. rcUnknown and rcAllDefaults share 14, and rcVBADefaults is
        /// 0x10.
        /// </summary>
        rcSettings = 1,
        rcCurrentProduct = 15,
        rcKeymap = 2,
        rcToolbar = 3,
        rcColors = 4,
        rcHotspots = 5,
        rcConnection = 7,
        rcMenumap = 0x24,
        rcProfile = 6,
        rcUnknown = 14,
        rcAllDefaults = 14,
        rcVBADefaults = 0x10,
        /// <summary>
        /// These actions for an existing file are separate values, not flags. rcAskUser is 0, so a
        /// zero argument means "ask".
        /// </summary>
        rcCancel = 4,
        rcAskUser = 0,
        rcOverwrite = 1,
        rcDelete = 5,
        rcAppend = 2,
        rcRename = 6,
        rcUpdate = 7,
        rcSkip = 8,
        rcResume = 9,
        rcUseRemote = 10,
        rcPurge = 11,
        rcDOSCharacterSet = 1,
        rcWindowsCharacterSet = 0,
        rcRLE = 1,
        rcHuffman = 2,
        rcNegotiate = 1,
        rcAlways = 2,
        rcNever = 3,
        /// <summary>
        /// Host system types. rcVMS and rcOpenVMS are the same value.
        /// </summary>
        rcHP1000 = 3,
        rcHP3000 = 4,
        rcVMS = 5,
        rcOpenVMS = 5,
        rcUNIX = 6,
        rcOther = 7,
        rcUnisys = 8,
        rcMPE = 1,
        rcMPEOnly = 2,
        rcPOSIX = 3,
        rcAuto = 4,
        rcAnonymous = 1,
        rcNoLogInDialog = 2,
        rcSimple = 0,
        rcWindowsBeep = 2,
        rcDOSBeep = 1,
        rcNoBeep = 4,
        rcHP = 1,
        rcDEC = 2,
        /// <summary>
        /// Terminal model ids. HP models start at 100 and DEC/VT and other models at 200, so the
        /// first digit groups the family.
        /// </summary>
        rcHP2392A = 100,
        rcHP70092 = 0x65,
        rcHP70094 = 0x66,
        rcVT52 = 200,
        rcVT102 = 0xcb,
        rcVT220_7 = 0xcd,
        rcVT220_8 = 0xce,
        rcVT300_7 = 0xcf,
        rcVT300_8 = 0xd0,
        rcVT400_7 = 0xd2,
        rcVT400_8 = 0xd3,
        rcANSIBBS = 0xda,
        rcANSIUNIX = 0xdb,
        rcTek401X = 220,
        rcADDS = 0xe5,
        rcWYSE50 = 230,
        rcWYSE60 = 0xe7,
        rcDG215 = 0xe8,
        rcT27 = 0xe9,
        rcVELTEFEN = 3,
        rcXmodem = 4,
        rcZmodem = 5,
        rcKermit = 6,
        rcFTP = 7,
        rcUseBitmap = 1,
        rcStandardScroll = 2,
        /// <summary>
        /// Character set ids start at 100. These overlap the HP terminal ids numerically, so an id
        /// is only meaningful for the argument it is passed to.
        /// </summary>
        rcDECSupplemental = 100,
        rcISOLatin1 = 0x65,
        rcISOLatin_1 = 0x65,
        rcPC437_English = 0x66,
        rcPC850_Multilingual = 0x67,
        rcHPRoman8 = 0x68,
        /// <summary>
        /// Out of sequence (0x9d), as are rcISOLatin_9 (0x9c) and rcISOLatin_5 (120, shared with
        /// rcISOLatin9). Do not derive these ids by counting.
        /// </summary>
        rcHPRoman9 = 0x9d,
        rcPC852_Slavic = 0x69,
        rcPC855_Cyrillic = 0x6a,
        rcPC857_Turkish = 0x6b,
        rcPC860_Portuguese = 0x6c,
        rcPC861_Icelandic = 0x6d,
        rcPC863_CanadianFrench = 0x6e,
        rcPC864_Arabic = 0x6f,
        rcPC865_Nordic = 0x70,
        rcPC866_Cyrillic = 0x71,
        rcPC869_ModernGreek = 0x72,
        rcISOLatin2 = 0x73,
        rcISOLatin_2 = 0x73,
        /// <summary>
        /// The paired names here (Latin5/Cyrillic, Latin6/Arabic, Latin7/Greek, Latin8/Hebrew) each
        /// share one value.
        /// </summary>
        rcISOLatin5 = 0x74,
        rcISOCyrillic = 0x74,
        rcISOLatin6 = 0x75,
        rcISOArabic = 0x75,
        rcISOLatin7 = 0x76,
        rcISOGreek = 0x76,
        rcISOLatin8 = 0x77,
        rcISOHebrew = 0x77,
        rcISOLatin9 = 120,
        rcISOLatin_5 = 120,
        rcISOLatin_9 = 0x9c,
        rcShiftJIS = 0x79,
        rcJIS1990 = 0x7a,
        rcJIS1983 = 0x7b,
        rcJIS1978 = 0x7c,
        rcDECKanji1983 = 0x7d,
        rcDECKanji1978 = 0x7e,
        rcEUCKanji = 0x7f,
        rcBig5 = 0x80,
        rcCCDC = 0x81,
        rcGBChinese = 130,
        rcKorean = 0x83,
        rcHPGreek = 0x84,
        rcDECGreek = 0x85,
        rcPC437G_Greek = 0x86,
        rcYUASCII = 0x87,
        rcJISKatakana = 0x88,
        rcNECN88 = 0x89,
        rcPC862_Hebrew = 0x8a,
        rcHPHebrew = 0x8b,
        rcDECHebrew = 140,
        rc7BitHebrew = 0x8d,
        rcDECCyrillic = 0x8e,
        rcHPTurkish = 0x8f,
        rcDECTurkish = 0x90,
        rcPC220_Spanish = 0x91,
        rcPC437T_Turkish = 0x92,
        rcSBig5 = 0x93,
        rcThai988TISO = 0x94,
        rcThaiTISO = 0x95,
        rcThaiKU = 150,
        rcThaiPrime = 0x97,
        rcDGInternational = 0x98,
        rcWindows1250 = 0x99,
        /// <summary>
        /// Same value as rcYUASCII (0x87).
        /// </summary>
        rcEastern_Europe_7bit = 0x87,
        rcLatinGreek7 = 0x9a,
        rcNoDither = 1,
        rcPartialDither = 2,
        rcFullDither = 3,
        /// <summary>
        /// Negative values are special scroll modes. Positive values are line counts, powers of two
        /// from 1 to 128.
        /// </summary>
        rcUnlimitedScroll = -1,
        rcScrollByPage = -2,
        rcScrollBy1 = 1,
        rcScrollBy2 = 2,
        rcScrollBy4 = 4,
        rcScrollBy8 = 8,
        rcScrollBy16 = 0x10,
        rcScrollBy32 = 0x20,
        rcScrollBy64 = 0x40,
        rcScrollBy128 = 0x80,
        rcChecksum1Byte = 1,
        rcChecksum2Byte = 2,
        rcCRC = 3,
        /// <summary>
        /// These VT models fill the gaps between the ids above. The full VT range runs from 200 to
        /// 0xe4 without reuse.
        /// </summary>
        rcVT100 = 0xc9,
        rcVT101 = 0xca,
        rcVT220 = 0xcc,
        rcVT320 = 0xd1,
        rcVT420 = 0xd4,
        rcWRQID = 0xd5,
        rcVT240 = 0xd6,
        rcVT241 = 0xd7,
        rcVT330 = 0xd8,
        rcVT340 = 0xd9,
        rcVT80 = 0xdd,
        rcVT100J = 0xde,
        rcVT102J = 0xdf,
        rcVT220J = 0xe0,
        rcVT240J = 0xe1,
        rcVT282 = 0xe2,
        rcVT286 = 0xe3,
        rcVT382 = 0xe4,
        rcCompress = 1,
        rcRotate = 2,
        rcExpand = 3,
        /// <summary>
        /// National keyboard or character ids. These are not in order (Danish is 0x10, Dutch 0x18),
        /// and rcEnglish equals rcUSASCII at 0. rcLanguageUnknown is 255.
        /// </summary>
        rcUSASCII = 0,
        rcBritish = 1,
        rcFrench = 3,
        rcGerman = 4,
        rcItalian = 5,
        rcNorwegian = 6,
        rcDanish = 0x10,
        rcSwedish = 7,
        rcDutch = 0x18,
        rcSwissGerman = 9,
        rcEuropeanSpanish = 0x16,
        rcLatinSpanish = 0x17,
        rcPortuguese = 12,
        rcFinnish = 0x11,
        rcCanadianEnglish = 0x15,
        rcFlemish = 0x19,
        rcCanadianFrench = 2,
        rcSwissFrench = 8,
        rcEnglish = 0,
        rcJapanese = 0x1a,
        rcLanguageUnknown = 0xff,
        /// <summary>
        /// The number is the value in kilobytes: rc4k is 4 and rc15k is 15.
        /// </summary>
        rc4k = 4,
        rc8k = 8,
        rc12k = 12,
        rc15k = 15,
        rcLine = 1,
        rcPage = 2,
        /// <summary>
        /// Macro or script language ids. VB/RB, RBHost/Host and VBLocal/RBLocal are aliases of each
        /// other.
        /// </summary>
        rcVB = 1,
        rcRB = 1,
        rcRCL = 2,
        rcRBHost = 3,
        rcHost = 3,
        rcVBLocal = 4,
        rcRBLocal = 4,
        rcOLEAutomation = 5,
        rcRCLHost = 6,
        rcRCLLocal = 7,
        /// <summary>
        /// Feature ids numbered 8 to 0x12, continuing after the language ids in the same numbering.
        /// </summary>
        rcSetup = 8,
        rcFileTransfer = 9,
        rcHostDirectory = 10,
        rcTracing = 11,
        rcMenus = 12,
        rcSavePasswords = 13,
        rcFileTransferReceive = 14,
        rcFileTransferSend = 15,
        rcSecondInstance = 0x10,
        rcUnsecureConnections = 0x11,
        rcMenuConversion = 0x12,
        rcSpeakerOn = 1,
        rcSpeakerOff = 2,
        rcSpeakerDialing = 3,
        rcSpeakerLow = 4,
        rcSpeakerMedium = 5,
        rcSpeakerHigh = 6,
        rcNotMapped = 0,
        /// <summary>
        /// Key-map action types. Note that the VB command is 9 and the VB macro is 8, the reverse
        /// of their order here.
        /// </summary>
        rcVBCommand = 9,
        rcVBMacro = 8,
        rcRBCommand = 1,
        rcRBScript = 2,
        rcBuiltInFunction = 3,
        rcTransmitString = 4,
        rcRCLCommand = 6,
        rcDefaultMap = 7,
        /// <summary>
        /// Product flags are powers of two (1 to 0x40), so several products can be OR'd together.
        /// </summary>
        rcReflection1 = 1,
        rcReflection2 = 2,
        rcReflection4 = 4,
        rcReflectionIBM = 8,
        rcFTPClient = 0x10,
        rcReflectionX = 0x20,
        rcConnectionWizard = 0x40,
        rcSoftReset = 1,
        rcHardReset = 2,
        rcSerialStats = 3,
        rcNormalScanCode = 0,
        rcExtendedScanCode = 1,
        rcExtendedE1ScanCode = 2,
        rcTraceDefault = 1,
        rcTraceTimed = 2,
        rcTraceIncomingOnly = 3,
        rcTraceEvents = 4,
        rcRBSource = 8,
        rcVBSource = 9,
        rcRCLSource = 13,
        rcMinimized = 1,
        rcMaximized = 2,
        rcNormal = 0,
        rcUser = 1,
        rcModes = 2,
        rcDeviceControl = 3,
        rcDeviceModes = 4,
        rcToDevices = 5,
        rcEnhanceVideo = 6,
        rcDefineField = 7,
        rc7BitLink = 1,
        rc8BitLink = 2,
        rcUserDefinedLink = 3,
        rcDCD = 1,
        rcDSR = 2,
        rcCTS = 3,
        rcNoConnect = 1,
        /// <summary>
        /// rcAutoConnect is 0x36 (54), well apart from its neighbours 1 to 6. Do not assume the
        /// values are contiguous.
        /// </summary>
        rcAutoConnect = 0x36,
        rcConnectionDirectory = 3,
        rcConnectionSetup = 4,
        rcUseSavedConnection = 5,
        rcOpenSettings = 6,
        rcNormalMode = 1,
        rcNumericMode = 2,
        rcApplicationMode = 3,
        rcBackspaceKey = 1,
        rcDeleteKey = 2,
        rcAllFields = 1,
        rcModifiedFields = 2,
        rcNoStatusLine = 1,
        rcIndicator = 2,
        rcHostWritable = 3,
        rcToPrinter = 1,
        rcToHost = 2,
        rcLevel1 = 1,
        rcLevel2 = 2,
        rcLA210 = 3,
        rcUppercase = 1,
        rcLowercase = 2,
        rcPreserveCase = 3,
        rcXmodemCRC = 1,
        rcXmodem1k = 2,
        rcReceiverOverruns = 1,
        rcParityErrors = 2,
        rcFramingErrors = 3,
        rcReceiveBufferOverflow = 4,
        rcBreakDetect = 5,
        rcUnderline = 1,
        rcBlock = 4,
        /// <summary>
        /// -1 means "no colour". Base colours are 0 to 15, and ANSI colours are 16 to 31 with dark
        /// and light halves. For example, rcAnsiRed is 20 and rcAnsiLtRed is 28 (+8).
        /// </summary>
        rcNoColor = -1,
        rcWhite = 0,
        rcGrey = 1,
        rcRed = 2,
        rcBlue = 3,
        rcGreen = 4,
        rcYellow = 5,
        rcCyan = 6,
        rcMagenta = 7,
        rcBlack = 8,
        rcDkGrey = 9,
        rcDkRed = 10,
        rcDkBlue = 11,
        rcDkGreen = 12,
        rcDkYellow = 13,
        rcDkCyan = 14,
        rcDkMagenta = 15,
        rcAnsiWhite = 0x17,
        rcAnsiGrey = 0x18,
        rcAnsiRed = 20,
        rcAnsiBlue = 0x11,
        rcAnsiGreen = 0x12,
        rcAnsiBrown = 0x16,
        rcAnsiCyan = 0x13,
        rcAnsiMagenta = 0x15,
        rcAnsiBlack = 0x10,
        rcAnsiLtWhite = 0x1f,
        rcAnsiLtRed = 0x1c,
        rcAnsiLtBlue = 0x19,
        rcAnsiLtGreen = 0x1a,
        rcAnsiYellow = 30,
        rcAnsiLtCyan = 0x1b,
        rcAnsiLtMagenta = 0x1d,
        rcAttributeCharacter = 0,
        rcAttributeLine = 1,
        rcAttributePage = 2,
        rcUSCR = 0,
        rcCRETX = 1,
        rcWyseCR = 0,
        rcWyseCRLF = 1,
        rcWyseTAB = 2,
        rcNoCharacter = -1,
        /// <summary>
        /// Attribute bits can be OR'd together. Bold and half-bright share bit 8, so the two are
        /// indistinguishable in a combined value.
        /// </summary>
        rcPlainAttribute = 0,
        rcBlinkAttribute = 1,
        rcInverseAttribute = 2,
        rcUnderlineAttribute = 4,
        rcBoldAttribute = 8,
        rcHalfbrightAttribute = 8,
        rcFunctionKeys = 0x10,
        rcWyseStatusOff = 0,
        rcWyseStatusEdit = 1,
        rcWyseStatusStandard = 2,
        rcDefaultOrientation = 0,
        rcPortraitOrientation = 1,
        rcLandscapeOrientation = 2,
        /// <summary>
        /// Mouse button ids. The double-click ids are the single-click ids plus 8: 0x201 becomes
        /// 0x209.
        /// </summary>
        rcLeftButton = 0x201,
        rcMiddleButton = 0x204,
        rcRightButton = 0x202,
        rcLeftButton_DoubleClick = 0x209,
        rcMiddleButton_DoubleClick = 0x20c,
        rcRightButton_DoubleClick = 0x20a,
        rcStatusBoxTitleBar = 1,
        /// <summary>
        /// Here "always" is -1 like rcTrue, not 1.
        /// </summary>
        rcChangesNever = 0,
        rcChangesAlways = -1,
        rcChangesAskUser = 2,
        /// <summary>
        /// rcEnable and rcDisable use 1 and 0, unlike rcEnabled and rcDisabled, which use -1 and 0.
        /// Do not mix the two pairs.
        /// </summary>
        rcEnable = 1,
        rcDisable = 0,
        /// <summary>
        /// Actions on an event, separate from the event kinds below.
        /// </summary>
        rcEventDisable = 2,
        rcEventReenable = 1,
        rcEventRemove = 3,
        /// <summary>
        /// rcAllEvents and rcNextEvent are both 0, and so are rcAnyRow and rcAnyCol. A zero
        /// argument takes the "any" or "all" meaning.
        /// </summary>
        rcAllEvents = 0,
        rcNextEvent = 0,
        /// <summary>
        /// Event kind ids. They are not contiguous: keystroke 12, start 13, block mode 0x10 and
        /// 0x11, transfer done 0x13.
        /// </summary>
        rcEvConnected = 2,
        rcEvDisconnected = 3,
        rcReflectionStart = 13,
        rcReflectionExit = 14,
        rcTerminalKeystroke = 12,
        rcLoadSettingsFile = 15,
        rcTime = 11,
        rcTimeOfDay = 10,
        rcSilence = 0,
        rcKbdEnabled = 1,
        rcBlockModeEnter = 0x10,
        rcBlockModeExit = 0x11,
        rcIsPassword = 1,
        rcEnterPos = 6,
        rcExitPos = 7,
        rcDisplayString = 9,
        rcCommString = 8,
        rcAnyRow = 0,
        rcAnyCol = 0,
        rcFileTransferDone = 0x13,
        /// <summary>
        /// The T27 options are boolean-like pairs of 0 and 1. Several unrelated pairs reuse the
        /// same two numbers.
        /// </summary>
        rcT27SpecifyASCII = 0,
        rcT27SpecifyHex = 1,
        rcT27CRLF = 0,
        rcT27CR = 1,
        rcT27LF = 0,
        rcT27CR_LF = 1,
        rcT27DC2TogglesForms = 0,
        rcT27DC2AdvDCP = 1,
        rcT27ReturnFormsExits = 0,
        rcT27ReturnFormsNextLine = 1,
        /// <summary>
        /// Three-way setting: never, as needed, or only.
        /// </summary>
        rcLegacyCommNever = 0,
        rcLegacyCommAsNeeded = 1,
        rcLegacyCommOnly = 2,
        rcAnyTerminalKey = 0,
        rcSilently = 1,
        rcWithPrompts = 2,
        rcMacro = 1,
        rcClipboard = 2,
        /// <summary>
        /// -1 here means "discard" rather than true.
        /// </summary>
        rcDiscard = -1
    }

    /// <summary>
    /// This enumeration lists and defines reflection 'C' language control
    /// characters.
    /// </summary>
    public enum ControlCodes
    {
        // rcNUL
        rcNUL = 0,
        // rcSOH
        rcSOH = 1,
        // rcSTX
        rcSTX = 2,
        // rcETX
        rcETX = 3,
        // rcEOT
        rcEOT = 4,
        // rcENQ
        rcENQ = 5,
        // rcACK
        rcACK = 6,
        // rcBEL
        rcBEL = 7,
        // rcBS
        rcBS = 8,
        // rcHT
        rcHT = 9,
        // rcLF
        rcLF = 10,
        // rcVT
        rcVT = 11,
        // rcFF
        rcFF = 12,
        // rcCR
        rcCR = 13,
        // rcSO
        rcSO = 14,
        // rcSI
        rcSI = 15,
        // rcDLE
        rcDLE = 16,
        // rcDC1
        rcDC1 = 17,
        // rcDC2
        rcDC2 = 18,
        // rcDC3
        rcDC3 = 19,
        // rcDC4
        rcDC4 = 20,
        // rcNAK
        rcNAK = 21,
        // rcSYN
        rcSYN = 22,
        // rcETB
        rcETB = 23,
        // rcCAN
        rcCAN = 24,
        // rcEM
        rcEM = 25,
        // rcSUB
        rcSUB = 26,
        // rcESC
        rcESC = 27,
        // rcFS
        rcFS = 28,
        // rcGS
        rcGS = 29,
        // rcRS
        rcRS = 30,
        // rcUS
        rcUS = 31,
        // rcDEL
        rcDEL = 0x7f,
        // rcIND
        rcIND = 0x84,
        // rcNEL
        rcNEL = 0x85,
        // rcSSA
        rcSSA = 0x86,
        // rcESA
        rcESA = 0x87,
        // rcHTS
        rcHTS = 0x88,
        // rcHTJ
        rcHTJ = 0x89,
        // rcVTS
        rcVTS = 138,
        // rcPLD
        rcPLD = 0x8b,
        // rcPLU
        rcPLU = 140,
        // rcRI
        rcRI = 0x8d,
        // rcSS2
        rcSS2 = 0x8e,
        // rcSS3
        rcSS3 = 0x8f,
        // rcDCS
        rcDCS = 0x90,
        // rcPU1
        rcPU1 = 0x91,
        // rcPU2
        rcPU2 = 0x92,
        // rcSTS
        rcSTS = 0x93,
        // rcCCH
        rcCCH = 0x94,
        // rcMW
        rcMW = 0x95,
        // rcSPA
        rcSPA = 150,
        // rcEPA
        rcEPA = 0x97,
        // rcCSI
        rcCSI = 0x9b,
        // rcST
        rcST = 0x9c,
        // rcOSC
        rcOSC = 0x9d,
        // rcPM
        rcPM = 0x9e,
        // rcAPC
        rcAPC = 0x9f
    }

    /// <summary>
    /// This enumeration lists and defines Reflection error values.
    /// </summary>
    public enum ErrorValues
    {
        // rcErrReadOnlyProperty
        rcErrReadOnlyProperty = 0x2710,
        // rcErrInvalidBuiltInFunction
        rcErrInvalidBuiltInFunction = 0x2711,
        // rcErrInvalidRCLExpression
        rcErrInvalidRCLExpression = 0x2712,
        // rcErrInvalidRCLCommand
        rcErrInvalidRCLCommand = 0x2713,
        // rcErrInvalidTerminator
        rcErrInvalidTerminator = 0x2714,
        // rcErrTimeout
        rcErrTimeout = 0x2715,
        // rcErrExpectOneDArray
        rcErrExpectOneDArray = 0x2716,
        // rcErrExpectStringArray
        rcErrExpectStringArray = 0x2717,
        // rcErrEmptyWaitForArray
        rcErrEmptyWaitForArray = 0x2718,
        // rcErrOperationFailed
        rcErrOperationFailed = 0x2719,
        // rcErrAbortedByUser
        rcErrAbortedByUser = 0x271a,
        // rcErrPutPropertyFailed
        rcErrPutPropertyFailed = 0x271b,
        // rcErrNotImplemented
        rcErrNotImplemented = 0xff0,
        // rcErrInvalidPropertyValue
        rcErrInvalidPropertyValue = 0x271c,
        // rcErrInvalidArgument
        rcErrInvalidArgument = 0x271d,
        // rcErrTypeMismatch
        rcErrTypeMismatch = 0x271e,
        // rcErrBadTimeArgument
        rcErrBadTimeArgument = 0x271f,
        // rcErrBadDateArgument
        rcErrBadDateArgument = 0x2720,
        // rcErrAlreadyInServerMode
        rcErrAlreadyInServerMode = 0x2721,
        // rcErrInvalidTransferType
        rcErrInvalidTransferType = 0x2722,
        // rcErrInvalidIfFileExists
        rcErrInvalidIfFileExists = 0x2723,
        // rcErrMissingHostFilename
        rcErrMissingHostFilename = 0x2724,
        // rcErrMissingLocalFilename
        rcErrMissingLocalFilename = 0x2725,
        // rcErrOneXferAtATime
        rcErrOneXferAtATime = 0x2726,
        // rcErrNotConnected
        rcErrNotConnected = 0x2727,
        // rcErrProfileLocked
        rcErrProfileLocked = 0x2728,
        // rcErrNeedLockPassword
        rcErrNeedLockPassword = 0x2729,
        // rcErrNeedUnlockPassword
        rcErrNeedUnlockPassword = 0x272a,
        // rcErrCantUnlockProfile
        rcErrCantUnlockProfile = 0x272b,
        // rcErrTransferProtocol
        rcErrTransferProtocol = 0x272c,
        // rcErrTransferFailed
        rcErrTransferFailed = 0x272d,
        // rcErrTransferComFailed
        rcErrTransferComFailed = 0x272e,
        // rcErrTransferTraceFailed
        rcErrTransferTraceFailed = 0x272f,
        // rcErrNoHostResponse
        rcErrNoHostResponse = 0x2730,
        // rcErrHostTransferError
        rcErrHostTransferError = 0x2731,
        // rcErrNoUpdateTransfer
        rcErrNoUpdateTransfer = 0x2732,
        // rcErrTransferLinkFailed
        rcErrTransferLinkFailed = 0x2733,
        // rcErrCantStartTransfer
        rcErrCantStartTransfer = 0x2734,
        // rcErrIncompatibleHost
        rcErrIncompatibleHost = 0x2735,
        // rcErrInvalidTerminalKey
        rcErrInvalidTerminalKey = 0x2736,
        // rcErrLocalFileExists
        rcErrLocalFileExists = 0x2737,
        // rcErrLocalFileDoesNotExist
        rcErrLocalFileDoesNotExist = 0x2738,
        // rcErrCantReadFromFile
        rcErrCantReadFromFile = 0x2739,
        // rcErrCantWriteToFile
        rcErrCantWriteToFile = 0x273a,
        // rcErrCantOpenLocalFile
        rcErrCantOpenLocalFile = 0x273b,
        // rcErrCantCreateLocalFile
        rcErrCantCreateLocalFile = 0x273c,
        // rcErrAccessDenied
        rcErrAccessDenied = 0x273d,
        // rcErrOutOfDiskSpace
        rcErrOutOfDiskSpace = 0x273e,
        // rcErrInvalidTraceType
        rcErrInvalidTraceType = 0x273f,
        // rcErrCommandDisabled
        rcErrCommandDisabled = 0x2740,
        // rcErrAlreadyTracing
        rcErrAlreadyTracing = 0x2741,
        // rcErrInvalidTarget
        rcErrInvalidTarget = 0x2742,
        // rcErrFastTransferFailed
        rcErrFastTransferFailed = 0x2743,
        // rcErrInvalidKeyModifiers
        rcErrInvalidKeyModifiers = 0x2744,
        // rcErrInvalidKeyName
        rcErrInvalidKeyName = 0x2745,
        // rcErrInvalidCommandType
        rcErrInvalidCommandType = 0x2746,
        // rcErrKeyReserved
        rcErrKeyReserved = 0x2747,
        // rcErrInvalidScanType
        rcErrInvalidScanType = 0x2748,
        // rcErrInvalidScanCode
        rcErrInvalidScanCode = 0x2749,
        // rcErrInvalidScanName
        rcErrInvalidScanName = 0x274a,
        // rcErrInvalidSessionType
        rcErrInvalidSessionType = 0x106c,
        // rcErrProductNotFound
        rcErrProductNotFound = 0x274b,
        // rcErrDDEStringTooLong
        rcErrDDEStringTooLong = 0x274c,
        // rcErrDDENoResponse
        rcErrDDENoResponse = 0x274d,
        // rcErrDDEInvalidID
        rcErrDDEInvalidID = 0x274e,
        // rcErrDDEConvLimit
        rcErrDDEConvLimit = 0x274f,
        // rcErrDDEServerTimeout
        rcErrDDEServerTimeout = 0x2750,
        // rcErrDDEServerBusy
        rcErrDDEServerBusy = 0x2751,
        // rcErrAlreadyConnected
        rcErrAlreadyConnected = 0x2752,
        // rcErrConnectionError
        rcErrConnectionError = 0x2753,
        // rcErrStringTooLarge
        rcErrStringTooLarge = 0x2754,
        // rcErrReflectionBusy
        rcErrReflectionBusy = 0x2755,
        // rcErrCantWriteConnectionDir
        rcErrCantWriteConnectionDir = 0x2756,
        // rcErrCantFindConnectionDir
        rcErrCantFindConnectionDir = 0x2757,
        // rcErrInvalidConnectionValue
        rcErrInvalidConnectionValue = 0x2758,
        // rcErrInvalidConnectionKeyword
        rcErrInvalidConnectionKeyword = 0x2759,
        // rcErrConnectionValueReadOnly
        rcErrConnectionValueReadOnly = 0x275a,
        // rcErrConnectionTypeReadOnly
        rcErrConnectionTypeReadOnly = 0x275b,
        // rcErrNoSelection
        rcErrNoSelection = 0x275c,
        // rcErrNothingFound
        rcErrNothingFound = 0x275d,
        // rcErrInvalidKeywordForType
        rcErrInvalidKeywordForType = 0x275e,
        // rcErrDisconnectedDuringWait
        rcErrDisconnectedDuringWait = 0x275f,
        // rcErrNeedNativeHost
        rcErrNeedNativeHost = 0x2760,
        // rcErrNeedNewerHost
        rcErrNeedNewerHost = 0x2761,
        // rcErrCommandNotValidInAnsiMode
        rcErrCommandNotValidInAnsiMode = 0x2763,
        // rcErrCommandOnlyValidInAnsiMode
        rcErrCommandOnlyValidInAnsiMode = 0x2764,
        // rcErrCantOpenInternetSession
        rcErrCantOpenInternetSession = 0x2765,
        // rcErrCantConnectToFTPHost
        rcErrCantConnectToFTPHost = 0x2766,
        // rcErrCantLogInToFTPHost
        rcErrCantLogInToFTPHost = 0x2767,
        // rcErrHostFileDoesntExist
        rcErrHostFileDoesntExist = 0x2768,
        // rcErrCantOpenFileOnHost
        rcErrCantOpenFileOnHost = 0x276a,
        // rcErrFTPLogInCancelled
        rcErrFTPLogInCancelled = 0x2769,
        // rcErrCantUpdateFile
        rcErrCantUpdateFile = 0x276b,
        // rcErrHostFileExists
        rcErrHostFileExists = 0x276c,
        // rcErrMethodNotValid
        rcErrMethodNotValid = 0x276d,
        // rcErrNotInFTPServerMode
        rcErrNotInFTPServerMode = 0x276e,
        // rcErrInvalidEventNumber
        rcErrInvalidEventNumber = 0x1229,
        // rcErrAPIInvalidEvent
        rcErrAPIInvalidEvent = 0x102e,
        // rcErrMaxEventsDefined
        rcErrMaxEventsDefined = 0x123b,
        // rcErrMacroNoExist
        rcErrMacroNoExist = 0x276f,
        // rcErrUnavailableWhenControl
        rcErrUnavailableWhenControl = 0x2770,
        // rcErrUnavailableWhenEmbedded
        rcErrUnavailableWhenEmbedded = 0x2771,
        // rcErrCannotLoadLibrary
        rcErrCannotLoadLibrary = 0x2772,
        // rcErrDirectoryDoesNotExist
        rcErrDirectoryDoesNotExist = 0x2773,
        // rcErrInvalidMacroName
        rcErrInvalidMacroName = 0x2774
    }

    /// <summary>
    /// Runtime-callable wrapper for the control's COM class. ComImport with this Guid makes "new"
    /// create the object from that class id. ClassInterfaceType.None means callers reach it only
    /// through the interfaces it lists. The extern methods have no managed body; each call is
    /// forwarded to the COM object. The Guid and the DispIds must stay as they are, or creation and
    /// late-bound calls will fail.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComImport, Guid("7036A162-756C-11D1-A877-00A0C9200E61"), TypeLibType(TypeLibTypeFlags.FCanCreate | TypeLibTypeFlags.FHidden)]
    public class CReflection1ControlClassClass : _IReflectionControl, CReflection1ControlClass
    {
        /// <summary>
        /// Creates the terminal view inside the host window lhWnd. The rectangle is in the host's
        /// coordinates: left/top inclusive, right/bottom exclusive in Win32 style. For example,
        /// 0,0,640,480 gives a 640 by 480 view. TypeLibFunc 0x40 marks the member as hidden in the
        /// type library; it does not limit managed callers. The int return is passed back from the
        /// control unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020000), TypeLibFunc(0x40)]
        public virtual extern int CreateControlView([In, MarshalAs(UnmanagedType.IUnknown)] object punkControl, [In] int lhWnd, [In] int iLeft, [In] int iTop, [In] int iRight, [In] int iBottom, [In] int iContainer);
        /// <summary>
        /// Moves or resizes an existing view, using the same rectangle layout as CreateControlView.
        /// Call it after the view exists and whenever the host window resizes, so the view keeps
        /// its size.
        /// </summary>
        [DispId(0x60020001), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetControlViewRect([In] int iLeft, [In] int iTop, [In] int iRight, [In] int iBottom);
        /// <summary>
        /// Marshalled as a COM boolean. The control receives true as -1, which matches rcTrue
        /// below.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020002), TypeLibFunc(0x40)]
        public virtual extern void ShowControlView([In] bool bShow);
        /// <summary>
        /// Closes only the view. Closing the control itself is done by CloseControl.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020003), TypeLibFunc(0x40)]
        public virtual extern void CloseControlView();
        /// <summary>
        /// Ends the control. Close the view first so that the window is not left attached to a
        /// closed control.
        /// </summary>
        [TypeLibFunc(0x40), DispId(0x60020004), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CloseControl();
        /// <summary>
        /// Opens the control's settings dialog, owned by the window handle passed in.
        /// </summary>
        [DispId(0x60020005), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ShowViewSettings([In] int lhwndParent);
        /// <summary>
        /// The file name is passed as a BSTR. The control reports load failures as COM errors,
        /// which surface as COMException with codes from ErrorValues.
        /// </summary>
        [DispId(0x60020006), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40)]
        public virtual extern void LoadControlSettings([MarshalAs(UnmanagedType.BStr)] string bstrFileName);
        /// <summary>
        /// Passed by ref. The control may write a file name back into the caller's string, so read
        /// the variable again after the call.
        /// </summary>
        [TypeLibFunc(0x40), DispId(0x60020007), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SaveControlSettings([MarshalAs(UnmanagedType.BStr)] ref string pbstrFilename);
        /// <summary>
        /// Runs a macro by name, with the second string passed through as its data. An unknown name
        /// maps to rcErrMacroNoExist, and a malformed one to rcErrInvalidMacroName.
        /// </summary>
        [DispId(0x60020008), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RunControlMacro([MarshalAs(UnmanagedType.BStr)] string bstrMacroName, [MarshalAs(UnmanagedType.BStr)] string bstrMacroData);
        /// <summary>
        /// The string holds commands in the control's own command language. Errors come back as COM
        /// errors, for example rcErrInvalidRCLCommand or rcErrInvalidRCLExpression.
        /// </summary>
        [DispId(0x60020009), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RunControlCommands([MarshalAs(UnmanagedType.BStr)] string bstrCommands);
        /// <summary>
        /// Toggles design-time behaviour while a form designer is hosting the control.
        /// </summary>
        [DispId(0x6002000a), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40)]
        public virtual extern void SetDesignMode(bool bDesignMode);
        /// <summary>
        /// Forces a repaint of the view. This is useful after the host changes the view's
        /// visibility or moves it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc(0x40), DispId(0x6002000b)]
        public virtual extern void RedrawControlView();
        /// <summary>
        /// Gives keyboard focus to the view so that keystrokes reach the terminal.
        /// </summary>
        [DispId(0x6002000c), TypeLibFunc(0x40), MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetControlViewFocus();
    }
}
