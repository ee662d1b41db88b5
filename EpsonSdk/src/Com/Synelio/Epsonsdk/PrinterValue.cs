/*
 * Binds a Java class of integer constants into .NET so printer settings, status codes and event
 * codes can be passed as plain ints to and from the Java side. Each constant carries a Register
 * attribute naming the Java field it mirrors. The C# value is a compile-time const, so callers get
 * the number baked in at build time and never read the Java field. The members at the bottom
 * follow the usual Java.Lang.Object binding pattern: one shared peer-members object ties this
 * managed type to its Java class, and the public constructor creates a matching Java instance
 * through JNI.
 */
using System;
using Android.Runtime;
using Java.Interop;

namespace Com.Synelio.Epsonsdk
{
	/// <summary>
	/// DoNotGenerateAcw=true means no Android callable wrapper is generated, so the Java class
	/// com/synelio/epsonsdk/PrinterValue must already exist in the app's Java code for the binding
	/// and constructor to resolve. The class is sealed, so the threshold properties below always
	/// describe exactly this type.
	/// </summary>
	[global::Android.Runtime.Register ("com/synelio/epsonsdk/PrinterValue", DoNotGenerateAcw=true)]
	public sealed class PrinterValue : global::Java.Lang.Object {


		/// <summary>
		/// Constants are declared in alphabetical order of their Java names, not in numeric order.
		/// Here AlignRight (2) comes after AlignLeft (0), so read the values, not the position,
		/// when checking a range. Values are reused across groups: AlignRight equals AutocutterErr,
		/// BarcodeEan13 and others. An int tells which constant it is only within its own group.
		/// </summary>
		[global::Android.Runtime.Register ("ALIGN_CENTER")]
		public const int AlignCenter = (int) 1;


		[global::Android.Runtime.Register ("ALIGN_LEFT")]
		public const int AlignLeft = (int) 0;


		[global::Android.Runtime.Register ("ALIGN_RIGHT")]
		public const int AlignRight = (int) 2;


		/// <summary>
		/// MechanicalErr (1), AutocutterErr (2), UnrecoverErr (3) and AutorecoverErr (4) hold four
		/// distinct values between them, and NoErr further down is 0. A C# switch can therefore
		/// list all five as separate cases without a duplicate-label error.
		/// </summary>
		[global::Android.Runtime.Register ("AUTOCUTTER_ERR")]
		public const int AutocutterErr = (int) 2;


		[global::Android.Runtime.Register ("AUTORECOVER_ERR")]
		public const int AutorecoverErr = (int) 4;


		/// <summary>
		/// The sixteen barcode constants cover every integer from 0 (BarcodeUpcA) to 15
		/// (BarcodeGs1DatabarExpanded) with no gaps or repeats. A value outside 0..15 matches none
		/// of them.
		/// </summary>
		[global::Android.Runtime.Register ("BARCODE_CODABAR")]
		public const int BarcodeCodabar = (int) 8;


		[global::Android.Runtime.Register ("BARCODE_CODE128")]
		public const int BarcodeCode128 = (int) 10;


		[global::Android.Runtime.Register ("BARCODE_CODE39")]
		public const int BarcodeCode39 = (int) 6;


		[global::Android.Runtime.Register ("BARCODE_CODE93")]
		public const int BarcodeCode93 = (int) 9;


		[global::Android.Runtime.Register ("BARCODE_EAN13")]
		public const int BarcodeEan13 = (int) 2;


		[global::Android.Runtime.Register ("BARCODE_EAN8")]
		public const int BarcodeEan8 = (int) 4;


		[global::Android.Runtime.Register ("BARCODE_GS1_128")]
		public const int BarcodeGs1128 = (int) 11;


		[global::Android.Runtime.Register ("BARCODE_GS1_DATABAR_EXPANDED")]
		public const int BarcodeGs1DatabarExpanded = (int) 15;


		[global::Android.Runtime.Register ("BARCODE_GS1_DATABAR_LIMITED")]
		public const int BarcodeGs1DatabarLimited = (int) 14;


		[global::Android.Runtime.Register ("BARCODE_GS1_DATABAR_OMNIDIRECTIONAL")]
		public const int BarcodeGs1DatabarOmnidirectional = (int) 12;


		[global::Android.Runtime.Register ("BARCODE_GS1_DATABAR_TRUNCATED")]
		public const int BarcodeGs1DatabarTruncated = (int) 13;


		[global::Android.Runtime.Register ("BARCODE_ITF")]
		public const int BarcodeItf = (int) 7;


		[global::Android.Runtime.Register ("BARCODE_JAN13")]
		public const int BarcodeJan13 = (int) 3;


		[global::Android.Runtime.Register ("BARCODE_JAN8")]
		public const int BarcodeJan8 = (int) 5;


		[global::Android.Runtime.Register ("BARCODE_UPC_A")]
		public const int BarcodeUpcA = (int) 0;


		[global::Android.Runtime.Register ("BARCODE_UPC_E")]
		public const int BarcodeUpcE = (int) 1;


		/// <summary>
		/// Battery levels run 0 through 6. BatteryOverheat further down is also 2, the same as
		/// BatteryLevel2, so a bare 2 can't tell these two apart.
		/// </summary>
		[global::Android.Runtime.Register ("BATTERY_LEVEL_0")]
		public const int BatteryLevel0 = (int) 0;


		[global::Android.Runtime.Register ("BATTERY_LEVEL_1")]
		public const int BatteryLevel1 = (int) 1;


		[global::Android.Runtime.Register ("BATTERY_LEVEL_2")]
		public const int BatteryLevel2 = (int) 2;


		[global::Android.Runtime.Register ("BATTERY_LEVEL_3")]
		public const int BatteryLevel3 = (int) 3;


		[global::Android.Runtime.Register ("BATTERY_LEVEL_4")]
		public const int BatteryLevel4 = (int) 4;


		[global::Android.Runtime.Register ("BATTERY_LEVEL_5")]
		public const int BatteryLevel5 = (int) 5;


		[global::Android.Runtime.Register ("BATTERY_LEVEL_6")]
		public const int BatteryLevel6 = (int) 6;


		[global::Android.Runtime.Register ("BATTERY_OVERHEAT")]
		public const int BatteryOverheat = (int) 2;


		/// <summary>
		/// ColorNone is 0 and the numbered colors are 1 to 4, so a value greater than zero means
		/// one of the four colors is selected.
		/// </summary>
		[global::Android.Runtime.Register ("COLOR_1")]
		public const int Color1 = (int) 1;


		[global::Android.Runtime.Register ("COLOR_2")]
		public const int Color2 = (int) 2;


		[global::Android.Runtime.Register ("COLOR_3")]
		public const int Color3 = (int) 3;


		[global::Android.Runtime.Register ("COLOR_4")]
		public const int Color4 = (int) 4;


		[global::Android.Runtime.Register ("COLOR_NONE")]
		public const int ColorNone = (int) 0;


		/// <summary>
		/// The three compression choices take 0, 1 and 2, and CompressNone is 0.
		/// </summary>
		[global::Android.Runtime.Register ("COMPRESS_AUTO")]
		public const int CompressAuto = (int) 2;


		[global::Android.Runtime.Register ("COMPRESS_DEFLATE")]
		public const int CompressDeflate = (int) 1;


		[global::Android.Runtime.Register ("COMPRESS_NONE")]
		public const int CompressNone = (int) 0;


		/// <summary>
		/// HeadOverheat (0), MotorOverheat (1), BatteryOverheat (2), WrongPaper (3) and CoverOpen
		/// (4) hold five distinct values between them. They can share one switch without a
		/// duplicate case.
		/// </summary>
		[global::Android.Runtime.Register ("COVER_OPEN")]
		public const int CoverOpen = (int) 4;


		/// <summary>
		/// The cut options use 0 to 2, the same numbers as the alignment and compression constants,
		/// so nothing but the context keeps them apart.
		/// </summary>
		[global::Android.Runtime.Register ("CUT_FEED")]
		public const int CutFeed = (int) 1;


		[global::Android.Runtime.Register ("CUT_NO_FEED")]
		public const int CutNoFeed = (int) 0;


		[global::Android.Runtime.Register ("CUT_RESERVE")]
		public const int CutReserve = (int) 2;


		/// <summary>
		/// The four directions fill 0 to 3. Left-to-right is 0, bottom-to-top 1, right-to-left 2
		/// and top-to-bottom 3.
		/// </summary>
		[global::Android.Runtime.Register ("DIRECTION_BOTTOM_TO_TOP")]
		public const int DirectionBottomToTop = (int) 1;


		[global::Android.Runtime.Register ("DIRECTION_LEFT_TO_RIGHT")]
		public const int DirectionLeftToRight = (int) 0;


		[global::Android.Runtime.Register ("DIRECTION_RIGHT_TO_LEFT")]
		public const int DirectionRightToLeft = (int) 2;


		[global::Android.Runtime.Register ("DIRECTION_TOP_TO_BOTTOM")]
		public const int DirectionTopToBottom = (int) 3;


		/// <summary>
		/// Drawer2pin and DrawerHigh are both 0, and Drawer5pin and DrawerLow are both 1. Putting
		/// constants from the two pairs in one switch gives a duplicate case label, which is a
		/// compile error in C#.
		/// </summary>
		[global::Android.Runtime.Register ("DRAWER_2PIN")]
		public const int Drawer2pin = (int) 0;


		[global::Android.Runtime.Register ("DRAWER_5PIN")]
		public const int Drawer5pin = (int) 1;


		[global::Android.Runtime.Register ("DRAWER_HIGH")]
		public const int DrawerHigh = (int) 0;


		[global::Android.Runtime.Register ("DRAWER_LOW")]
		public const int DrawerLow = (int) 1;


		/// <summary>
		/// The error codes from ErrParam (1) to ErrUnsupported (15) fill every value in between
		/// exactly once. ErrFailure sits apart at 255 and NoErr is 0, so a range check of 1..15
		/// alone would miss ErrFailure.
		/// </summary>
		[global::Android.Runtime.Register ("ERR_ALREADY_OPENED")]
		public const int ErrAlreadyOpened = (int) 11;


		[global::Android.Runtime.Register ("ERR_ALREADY_USED")]
		public const int ErrAlreadyUsed = (int) 12;


		[global::Android.Runtime.Register ("ERR_BOX_CLIENT_OVER")]
		public const int ErrBoxClientOver = (int) 14;


		[global::Android.Runtime.Register ("ERR_BOX_COUNT_OVER")]
		public const int ErrBoxCountOver = (int) 13;


		[global::Android.Runtime.Register ("ERR_CONNECT")]
		public const int ErrConnect = (int) 2;


		[global::Android.Runtime.Register ("ERR_DISCONNECT")]
		public const int ErrDisconnect = (int) 10;


		[global::Android.Runtime.Register ("ERR_FAILURE")]
		public const int ErrFailure = (int) 255;


		[global::Android.Runtime.Register ("ERR_ILLEGAL")]
		public const int ErrIllegal = (int) 5;


		[global::Android.Runtime.Register ("ERR_IN_USE")]
		public const int ErrInUse = (int) 8;


		[global::Android.Runtime.Register ("ERR_MEMORY")]
		public const int ErrMemory = (int) 4;


		[global::Android.Runtime.Register ("ERR_NOT_FOUND")]
		public const int ErrNotFound = (int) 7;


		[global::Android.Runtime.Register ("ERR_PARAM")]
		public const int ErrParam = (int) 1;


		[global::Android.Runtime.Register ("ERR_PROCESSING")]
		public const int ErrProcessing = (int) 6;


		[global::Android.Runtime.Register ("ERR_TIMEOUT")]
		public const int ErrTimeout = (int) 3;


		[global::Android.Runtime.Register ("ERR_TYPE_INVALID")]
		public const int ErrTypeInvalid = (int) 9;


		[global::Android.Runtime.Register ("ERR_UNSUPPORTED")]
		public const int ErrUnsupported = (int) 15;


		/// <summary>
		/// The event constants overlap with each other. EventOnline and EventReconnecting are both
		/// 0, EventOffline and EventReconnect are both 1, and EventPowerOff and EventDisconnect are
		/// both 2. A single switch over an event int can't contain both members of any of these
		/// pairs.
		/// </summary>
		[global::Android.Runtime.Register ("EVENT_BATTERY_EMPTY")]
		public const int EventBatteryEmpty = (int) 11;


		[global::Android.Runtime.Register ("EVENT_BATTERY_ENOUGH")]
		public const int EventBatteryEnough = (int) 10;


		[global::Android.Runtime.Register ("EVENT_COVER_CLOSE")]
		public const int EventCoverClose = (int) 3;


		[global::Android.Runtime.Register ("EVENT_COVER_OPEN")]
		public const int EventCoverOpen = (int) 4;


		[global::Android.Runtime.Register ("EVENT_DISCONNECT")]
		public const int EventDisconnect = (int) 2;


		[global::Android.Runtime.Register ("EVENT_DRAWER_HIGH")]
		public const int EventDrawerHigh = (int) 8;


		[global::Android.Runtime.Register ("EVENT_DRAWER_LOW")]
		public const int EventDrawerLow = (int) 9;


		[global::Android.Runtime.Register ("EVENT_OFFLINE")]
		public const int EventOffline = (int) 1;


		[global::Android.Runtime.Register ("EVENT_ONLINE")]
		public const int EventOnline = (int) 0;


		[global::Android.Runtime.Register ("EVENT_PAPER_EMPTY")]
		public const int EventPaperEmpty = (int) 7;


		[global::Android.Runtime.Register ("EVENT_PAPER_NEAR_END")]
		public const int EventPaperNearEnd = (int) 6;


		[global::Android.Runtime.Register ("EVENT_PAPER_OK")]
		public const int EventPaperOk = (int) 5;


		[global::Android.Runtime.Register ("EVENT_POWER_OFF")]
		public const int EventPowerOff = (int) 2;


		[global::Android.Runtime.Register ("EVENT_RECONNECT")]
		public const int EventReconnect = (int) 1;


		[global::Android.Runtime.Register ("EVENT_RECONNECTING")]
		public const int EventReconnecting = (int) 0;


		/// <summary>
		/// False is 0 and True is 1, the same numbers as SwitchOff and SwitchOn, so these ints
		/// follow the C convention rather than being .NET bool values.
		/// </summary>
		[global::Android.Runtime.Register ("FALSE")]
		public const int False = (int) 0;


		/// <summary>
		/// The feed positions fill 0 to 3, with FeedPeeling at 0.
		/// </summary>
		[global::Android.Runtime.Register ("FEED_CURRENT_TOF")]
		public const int FeedCurrentTof = (int) 2;


		[global::Android.Runtime.Register ("FEED_CUTTING")]
		public const int FeedCutting = (int) 1;


		[global::Android.Runtime.Register ("FEED_NEXT_TOF")]
		public const int FeedNextTof = (int) 3;


		[global::Android.Runtime.Register ("FEED_PEELING")]
		public const int FeedPeeling = (int) 0;


		/// <summary>
		/// The five fonts run from FontA (0) to FontE (4) in letter order.
		/// </summary>
		[global::Android.Runtime.Register ("FONT_A")]
		public const int FontA = (int) 0;


		[global::Android.Runtime.Register ("FONT_B")]
		public const int FontB = (int) 1;


		[global::Android.Runtime.Register ("FONT_C")]
		public const int FontC = (int) 2;


		[global::Android.Runtime.Register ("FONT_D")]
		public const int FontD = (int) 3;


		[global::Android.Runtime.Register ("FONT_E")]
		public const int FontE = (int) 4;


		/// <summary>
		/// The three halftone methods take 0 to 2, with HalftoneDither at 0.
		/// </summary>
		[global::Android.Runtime.Register ("HALFTONE_DITHER")]
		public const int HalftoneDither = (int) 0;


		[global::Android.Runtime.Register ("HALFTONE_ERROR_DIFFUSION")]
		public const int HalftoneErrorDiffusion = (int) 1;


		[global::Android.Runtime.Register ("HALFTONE_THRESHOLD")]
		public const int HalftoneThreshold = (int) 2;


		/// <summary>
		/// HeadOverheat shares the value 0 with NoErr, PaperOk and many defaults elsewhere in this
		/// class.
		/// </summary>
		[global::Android.Runtime.Register ("HEAD_OVERHEAT")]
		public const int HeadOverheat = (int) 0;


		/// <summary>
		/// HriNone is 0. HriAbove (1) and HriBelow (2) are followed by HriBoth at 3, which has both
		/// lower bits set, but the code only defines these four values, not flags to combine.
		/// </summary>
		[global::Android.Runtime.Register ("HRI_ABOVE")]
		public const int HriAbove = (int) 1;


		[global::Android.Runtime.Register ("HRI_BELOW")]
		public const int HriBelow = (int) 2;


		[global::Android.Runtime.Register ("HRI_BOTH")]
		public const int HriBoth = (int) 3;


		[global::Android.Runtime.Register ("HRI_NONE")]
		public const int HriNone = (int) 0;


		/// <summary>
		/// The language constants use 0 to 6 in the order En, Ja, ZhCn, ZhTw, Ko, Th, Vi. This is
		/// not the alphabetical order they are declared in.
		/// </summary>
		[global::Android.Runtime.Register ("LANG_EN")]
		public const int LangEn = (int) 0;


		[global::Android.Runtime.Register ("LANG_JA")]
		public const int LangJa = (int) 1;


		[global::Android.Runtime.Register ("LANG_KO")]
		public const int LangKo = (int) 4;


		[global::Android.Runtime.Register ("LANG_TH")]
		public const int LangTh = (int) 5;


		[global::Android.Runtime.Register ("LANG_VI")]
		public const int LangVi = (int) 6;


		[global::Android.Runtime.Register ("LANG_ZH_CN")]
		public const int LangZhCn = (int) 2;


		[global::Android.Runtime.Register ("LANG_ZH_TW")]
		public const int LangZhTw = (int) 3;


		/// <summary>
		/// The four layouts fill 0 to 3. LayoutReceipt is 0, LayoutLabel 1, LayoutLabelBm 2 and
		/// LayoutReceiptBm 3.
		/// </summary>
		[global::Android.Runtime.Register ("LAYOUT_LABEL")]
		public const int LayoutLabel = (int) 1;


		[global::Android.Runtime.Register ("LAYOUT_LABEL_BM")]
		public const int LayoutLabelBm = (int) 2;


		[global::Android.Runtime.Register ("LAYOUT_RECEIPT")]
		public const int LayoutReceipt = (int) 0;


		[global::Android.Runtime.Register ("LAYOUT_RECEIPT_BM")]
		public const int LayoutReceiptBm = (int) 3;


		/// <summary>
		/// Level0 to Level8 take 0 to 8, and LevelL, LevelM, LevelQ and LevelH continue the
		/// numbering at 9 to 12. None of the thirteen level values collide, so one int field can
		/// hold any of them.
		/// </summary>
		[global::Android.Runtime.Register ("LEVEL_0")]
		public const int Level0 = (int) 0;


		[global::Android.Runtime.Register ("LEVEL_1")]
		public const int Level1 = (int) 1;


		[global::Android.Runtime.Register ("LEVEL_2")]
		public const int Level2 = (int) 2;


		[global::Android.Runtime.Register ("LEVEL_3")]
		public const int Level3 = (int) 3;


		[global::Android.Runtime.Register ("LEVEL_4")]
		public const int Level4 = (int) 4;


		[global::Android.Runtime.Register ("LEVEL_5")]
		public const int Level5 = (int) 5;


		[global::Android.Runtime.Register ("LEVEL_6")]
		public const int Level6 = (int) 6;


		[global::Android.Runtime.Register ("LEVEL_7")]
		public const int Level7 = (int) 7;


		[global::Android.Runtime.Register ("LEVEL_8")]
		public const int Level8 = (int) 8;


		[global::Android.Runtime.Register ("LEVEL_H")]
		public const int LevelH = (int) 12;


		[global::Android.Runtime.Register ("LEVEL_L")]
		public const int LevelL = (int) 9;


		[global::Android.Runtime.Register ("LEVEL_M")]
		public const int LevelM = (int) 10;


		[global::Android.Runtime.Register ("LEVEL_Q")]
		public const int LevelQ = (int) 11;


		/// <summary>
		/// The line styles fill 0 to 5. The three double variants (3 to 5) come after the three
		/// single ones (0 to 2) in thin, medium, thick order.
		/// </summary>
		[global::Android.Runtime.Register ("LINE_MEDIUM")]
		public const int LineMedium = (int) 1;


		[global::Android.Runtime.Register ("LINE_MEDIUM_DOUBLE")]
		public const int LineMediumDouble = (int) 4;


		[global::Android.Runtime.Register ("LINE_THICK")]
		public const int LineThick = (int) 2;


		[global::Android.Runtime.Register ("LINE_THICK_DOUBLE")]
		public const int LineThickDouble = (int) 5;


		[global::Android.Runtime.Register ("LINE_THIN")]
		public const int LineThin = (int) 0;


		[global::Android.Runtime.Register ("LINE_THIN_DOUBLE")]
		public const int LineThinDouble = (int) 3;


		/// <summary>
		/// MechanicalErr is 1, the lowest of the four error-state values; see AutocutterErr above.
		/// </summary>
		[global::Android.Runtime.Register ("MECHANICAL_ERR")]
		public const int MechanicalErr = (int) 1;


		/// <summary>
		/// The model constants use 0 to 6, the same range as the language constants. Ank is 0,
		/// Japanese 1, Chinese 2, Taiwan 3, Korean 4, Thai 5 and Southasia 6. Nothing in this class
		/// converts between the two groups.
		/// </summary>
		[global::Android.Runtime.Register ("MODEL_ANK")]
		public const int ModelAnk = (int) 0;


		[global::Android.Runtime.Register ("MODEL_CHINESE")]
		public const int ModelChinese = (int) 2;


		[global::Android.Runtime.Register ("MODEL_JAPANESE")]
		public const int ModelJapanese = (int) 1;


		[global::Android.Runtime.Register ("MODEL_KOREAN")]
		public const int ModelKorean = (int) 4;


		[global::Android.Runtime.Register ("MODEL_SOUTHASIA")]
		public const int ModelSouthasia = (int) 6;


		[global::Android.Runtime.Register ("MODEL_TAIWAN")]
		public const int ModelTaiwan = (int) 3;


		[global::Android.Runtime.Register ("MODEL_THAI")]
		public const int ModelThai = (int) 5;


		/// <summary>
		/// ModeMono is 0, ModeGray16 1 and ModeMonoHighDensity 2.
		/// </summary>
		[global::Android.Runtime.Register ("MODE_GRAY16")]
		public const int ModeGray16 = (int) 1;


		[global::Android.Runtime.Register ("MODE_MONO")]
		public const int ModeMono = (int) 0;


		[global::Android.Runtime.Register ("MODE_MONO_HIGH_DENSITY")]
		public const int ModeMonoHighDensity = (int) 2;


		[global::Android.Runtime.Register ("MOTOR_OVERHEAT")]
		public const int MotorOverheat = (int) 1;


		/// <summary>
		/// NoErr is 0, the lowest error code. Every ERR_ constant is above it.
		/// </summary>
		[global::Android.Runtime.Register ("NO_ERR")]
		public const int NoErr = (int) 0;


		/// <summary>
		/// The paper states rise from PaperOk (0) through PaperNearEnd (1) to PaperEmpty (2).
		/// PaperEmpty shares the value 2 with EventPowerOff and many others.
		/// </summary>
		[global::Android.Runtime.Register ("PAPER_EMPTY")]
		public const int PaperEmpty = (int) 2;


		[global::Android.Runtime.Register ("PAPER_NEAR_END")]
		public const int PaperNearEnd = (int) 1;


		[global::Android.Runtime.Register ("PAPER_OK")]
		public const int PaperOk = (int) 0;


		/// <summary>
		/// ParamDefault (-2), ParamUnspecified (-1) and Unknown (-3) are the only negative
		/// constants in the class. They can never equal any other value defined here, so they can
		/// be checked with a simple less-than-zero test.
		/// </summary>
		[global::Android.Runtime.Register ("PARAM_DEFAULT")]
		public const int ParamDefault = (int) -2;


		[global::Android.Runtime.Register ("PARAM_UNSPECIFIED")]
		public const int ParamUnspecified = (int) -1;


		/// <summary>
		/// The patterns fill 0 to 17 with no gaps: PatternNone 0, PatternA to PatternE 1 to 5,
		/// PatternError 6, PatternPaperEmpty 7 and Pattern1 to Pattern10 at 8 to 17. Because the
		/// Java names sort as strings, Pattern10 (17) is declared right after Pattern1 (8).
		/// </summary>
		[global::Android.Runtime.Register ("PATTERN_1")]
		public const int Pattern1 = (int) 8;


		[global::Android.Runtime.Register ("PATTERN_10")]
		public const int Pattern10 = (int) 17;


		[global::Android.Runtime.Register ("PATTERN_2")]
		public const int Pattern2 = (int) 9;


		[global::Android.Runtime.Register ("PATTERN_3")]
		public const int Pattern3 = (int) 10;


		[global::Android.Runtime.Register ("PATTERN_4")]
		public const int Pattern4 = (int) 11;


		[global::Android.Runtime.Register ("PATTERN_5")]
		public const int Pattern5 = (int) 12;


		[global::Android.Runtime.Register ("PATTERN_6")]
		public const int Pattern6 = (int) 13;


		[global::Android.Runtime.Register ("PATTERN_7")]
		public const int Pattern7 = (int) 14;


		[global::Android.Runtime.Register ("PATTERN_8")]
		public const int Pattern8 = (int) 15;


		[global::Android.Runtime.Register ("PATTERN_9")]
		public const int Pattern9 = (int) 16;


		[global::Android.Runtime.Register ("PATTERN_A")]
		public const int PatternA = (int) 1;


		[global::Android.Runtime.Register ("PATTERN_B")]
		public const int PatternB = (int) 2;


		[global::Android.Runtime.Register ("PATTERN_C")]
		public const int PatternC = (int) 3;


		[global::Android.Runtime.Register ("PATTERN_D")]
		public const int PatternD = (int) 4;


		[global::Android.Runtime.Register ("PATTERN_E")]
		public const int PatternE = (int) 5;


		[global::Android.Runtime.Register ("PATTERN_ERROR")]
		public const int PatternError = (int) 6;


		[global::Android.Runtime.Register ("PATTERN_NONE")]
		public const int PatternNone = (int) 0;


		[global::Android.Runtime.Register ("PATTERN_PAPER_EMPTY")]
		public const int PatternPaperEmpty = (int) 7;


		/// <summary>
		/// The pulse constants fill 0 to 4 in the same order as the numbers in their names, so
		/// PULSE_100 is 0 and PULSE_500 is 4.
		/// </summary>
		[global::Android.Runtime.Register ("PULSE_100")]
		public const int Pulse100 = (int) 0;


		[global::Android.Runtime.Register ("PULSE_200")]
		public const int Pulse200 = (int) 1;


		[global::Android.Runtime.Register ("PULSE_300")]
		public const int Pulse300 = (int) 2;


		[global::Android.Runtime.Register ("PULSE_400")]
		public const int Pulse400 = (int) 3;


		[global::Android.Runtime.Register ("PULSE_500")]
		public const int Pulse500 = (int) 4;


		/// <summary>
		/// SwitchOff and SwitchOn are 0 and 1, the same values as False and True.
		/// </summary>
		[global::Android.Runtime.Register ("SWITCH_OFF")]
		public const int SwitchOff = (int) 0;


		[global::Android.Runtime.Register ("SWITCH_ON")]
		public const int SwitchOn = (int) 1;


		/// <summary>
		/// The two-dimensional symbol types fill 0 to 18 with no repeats. The PDF417 variants are 0
		/// and 1, QR 2 to 4, MaxiCode modes 5 to 9, GS1 DataBar stacked forms 10 to 12, Aztec 13
		/// and 14, and DataMatrix 15 to 18.
		/// </summary>
		[global::Android.Runtime.Register ("SYMBOL_AZTECCODE_COMPACT")]
		public const int SymbolAzteccodeCompact = (int) 14;


		[global::Android.Runtime.Register ("SYMBOL_AZTECCODE_FULLRANGE")]
		public const int SymbolAzteccodeFullrange = (int) 13;


		[global::Android.Runtime.Register ("SYMBOL_DATAMATRIX_RECTANGLE_12")]
		public const int SymbolDatamatrixRectangle12 = (int) 17;


		[global::Android.Runtime.Register ("SYMBOL_DATAMATRIX_RECTANGLE_16")]
		public const int SymbolDatamatrixRectangle16 = (int) 18;


		[global::Android.Runtime.Register ("SYMBOL_DATAMATRIX_RECTANGLE_8")]
		public const int SymbolDatamatrixRectangle8 = (int) 16;


		[global::Android.Runtime.Register ("SYMBOL_DATAMATRIX_SQUARE")]
		public const int SymbolDatamatrixSquare = (int) 15;


		[global::Android.Runtime.Register ("SYMBOL_GS1_DATABAR_EXPANDED_STACKED")]
		public const int SymbolGs1DatabarExpandedStacked = (int) 12;


		[global::Android.Runtime.Register ("SYMBOL_GS1_DATABAR_STACKED")]
		public const int SymbolGs1DatabarStacked = (int) 10;


		[global::Android.Runtime.Register ("SYMBOL_GS1_DATABAR_STACKED_OMNIDIRECTIONAL")]
		public const int SymbolGs1DatabarStackedOmnidirectional = (int) 11;


		[global::Android.Runtime.Register ("SYMBOL_MAXICODE_MODE_2")]
		public const int SymbolMaxicodeMode2 = (int) 5;


		[global::Android.Runtime.Register ("SYMBOL_MAXICODE_MODE_3")]
		public const int SymbolMaxicodeMode3 = (int) 6;


		[global::Android.Runtime.Register ("SYMBOL_MAXICODE_MODE_4")]
		public const int SymbolMaxicodeMode4 = (int) 7;


		[global::Android.Runtime.Register ("SYMBOL_MAXICODE_MODE_5")]
		public const int SymbolMaxicodeMode5 = (int) 8;


		[global::Android.Runtime.Register ("SYMBOL_MAXICODE_MODE_6")]
		public const int SymbolMaxicodeMode6 = (int) 9;


		[global::Android.Runtime.Register ("SYMBOL_PDF417_STANDARD")]
		public const int SymbolPdf417Standard = (int) 0;


		[global::Android.Runtime.Register ("SYMBOL_PDF417_TRUNCATED")]
		public const int SymbolPdf417Truncated = (int) 1;


		[global::Android.Runtime.Register ("SYMBOL_QRCODE_MICRO")]
		public const int SymbolQrcodeMicro = (int) 4;


		[global::Android.Runtime.Register ("SYMBOL_QRCODE_MODEL_1")]
		public const int SymbolQrcodeModel1 = (int) 2;


		[global::Android.Runtime.Register ("SYMBOL_QRCODE_MODEL_2")]
		public const int SymbolQrcodeModel2 = (int) 3;


		/// <summary>
		/// The printer model constants cover every value from 0 to 18 exactly once. The two
		/// declared first hold the highest values (18 and 17), so don't assume the declaration
		/// order matches the numeric order.
		/// </summary>
		[global::Android.Runtime.Register ("TM_H6000")]
		public const int TmH6000 = (int) 18;


		[global::Android.Runtime.Register ("TM_L90")]
		public const int TmL90 = (int) 17;


		[global::Android.Runtime.Register ("TM_M10")]
		public const int TmM10 = (int) 0;


		[global::Android.Runtime.Register ("TM_M30")]
		public const int TmM30 = (int) 1;


		[global::Android.Runtime.Register ("TM_P20")]
		public const int TmP20 = (int) 2;


		[global::Android.Runtime.Register ("TM_P60")]
		public const int TmP60 = (int) 3;


		[global::Android.Runtime.Register ("TM_P60II")]
		public const int TmP60ii = (int) 4;


		[global::Android.Runtime.Register ("TM_P80")]
		public const int TmP80 = (int) 5;


		[global::Android.Runtime.Register ("TM_T20")]
		public const int TmT20 = (int) 6;


		[global::Android.Runtime.Register ("TM_T60")]
		public const int TmT60 = (int) 7;


		[global::Android.Runtime.Register ("TM_T70")]
		public const int TmT70 = (int) 8;


		[global::Android.Runtime.Register ("TM_T81")]
		public const int TmT81 = (int) 9;


		[global::Android.Runtime.Register ("TM_T82")]
		public const int TmT82 = (int) 10;


		[global::Android.Runtime.Register ("TM_T83")]
		public const int TmT83 = (int) 11;


		[global::Android.Runtime.Register ("TM_T88")]
		public const int TmT88 = (int) 12;


		[global::Android.Runtime.Register ("TM_T90")]
		public const int TmT90 = (int) 13;


		[global::Android.Runtime.Register ("TM_T90KP")]
		public const int TmT90kp = (int) 14;


		[global::Android.Runtime.Register ("TM_U220")]
		public const int TmU220 = (int) 15;


		[global::Android.Runtime.Register ("TM_U330")]
		public const int TmU330 = (int) 16;


		[global::Android.Runtime.Register ("TRUE")]
		public const int True = (int) 1;


		/// <summary>
		/// Unknown (-3) is the lowest value in the class. See the note on the other negative
		/// constants above.
		/// </summary>
		[global::Android.Runtime.Register ("UNKNOWN")]
		public const int Unknown = (int) -3;


		/// <summary>
		/// UnrecoverErr is 3, the same value as WrongPaper declared right below. Check these two
		/// against their own groups.
		/// </summary>
		[global::Android.Runtime.Register ("UNRECOVER_ERR")]
		public const int UnrecoverErr = (int) 3;


		/// <summary>
		/// WrongPaper is 3, between BatteryOverheat (2) and CoverOpen (4) in that group.
		/// </summary>
		[global::Android.Runtime.Register ("WRONG_PAPER")]
		public const int WrongPaper = (int) 3;

		/// <summary>
		/// There is one static peer-members object for the whole type. It resolves the Java class
		/// by its JNI name and holds the constructor and method lookups that the properties and
		/// constructor below rely on.
		/// </summary>
		internal static readonly JniPeerMembers _members = new XAPeerMembers ("com/synelio/epsonsdk/PrinterValue", typeof (PrinterValue));
		
		/// <summary>
		/// Returns the raw JNI handle of the Java class for code that needs a jclass. The handle
		/// comes from the shared _members, so it is the same for every instance.
		/// </summary>
		internal static IntPtr class_ref {
			get {
				return _members.JniPeerType.PeerReference.Handle;
			}
		}

		/// <summary>
		/// Gives the base Java.Lang.Object this type's peer members, so base-class JNI calls
		/// resolve against this Java class.
		/// </summary>
		public override global::Java.Interop.JniPeerMembers JniPeerMembers {
			get {
				return _members;
			}
		}

		/// <summary>
		/// ThresholdClass and ThresholdType tell the base class which Java class and managed type
		/// this binding represents. Both come from _members, so they stay consistent with each
		/// other.
		/// </summary>
		protected override IntPtr ThresholdClass {
			get { return _members.JniPeerType.PeerReference.Handle; }
		}

		/// <summary>
		/// The managed peer type stored in _members is what the base class compares against the
		/// runtime type of an instance.
		/// </summary>
		protected override global::System.Type ThresholdType {
			get { return _members.ManagedPeerType; }
		}

		/// <summary>
		/// The runtime uses this constructor to wrap a Java object that already exists. The
		/// ownership argument says whether this wrapper takes over the given reference or leaves it
		/// with the caller.
		/// </summary>
		internal PrinterValue (IntPtr javaReference, JniHandleOwnership transfer) : base (javaReference, transfer)
		{
		}

		/// <summary>
		/// The Register attribute ties this constructor to the Java no-argument constructor with
		/// the JNI signature ()V. The base call starts the object without a Java handle, which the
		/// body then fills in.
		/// </summary>
		[global::Android.Runtime.Register (".ctor", "()V", "")]
		public unsafe PrinterValue () : base (IntPtr.Zero, JniHandleOwnership.DoNotTransfer)
		{
			// A handle may already be set at this point, for example when the Java side created
			// the object first and the runtime is attaching this managed peer. Returning early
			// keeps a second Java object from being created.
			if (Handle != IntPtr.Zero)
				return;

			try {
				// StartCreateInstance allocates the Java object for this.GetType() through the ()V
				// constructor signature and returns a local reference to it.
				JniObjectReference __r = _members.InstanceMethods.StartCreateInstance ("()V", this.GetType (), null);
				// TransferLocalRef hands the local reference to this wrapper. The wrapper turns it
				// into its own handle, so callers must not release __r themselves.
				SetHandle (__r.Handle, JniHandleOwnership.TransferLocalRef);
				// FinishCreateInstance runs the Java ()V constructor on the object just allocated.
				// It has to come after SetHandle, because it calls through this wrapper's handle.
				_members.InstanceMethods.FinishCreateInstance ("()V", this, null);
			} finally {
			}
		}

	}
}
