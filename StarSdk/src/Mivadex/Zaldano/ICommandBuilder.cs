using Android.Runtime;
using System;

using Com.Mivadex.Zaldano;
using Android.Graphics;

namespace Com.Mivadex.Zaldano {
	/// <java-name>
	/// com/mivadex/zaldano/ICommandBuilder
	/// </java-name>
	[global::Android.Runtime.Register ("com/mivadex/zaldano/ICommandBuilder", "", "Com.Mivadex.Zaldano.ICommandBuilderInvoker")]
	public interface ICommandBuilder : global::Android.Runtime.IJavaObject, IDisposable {
		/// <java-name>
		/// appendAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendAbsolutePosition", "([BI)V", "GetAppendAbsolutePosition_arrayBIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendAbsolutePosition (byte[] p0, int p1);

		/// <java-name>
		/// appendUnitFeed
		/// </java-name>
		[global::Android.Runtime.Register ("appendUnitFeed", "([BI)V", "GetAppendUnitFeed_arrayBIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendUnitFeed (byte[] p0, int p1);

		/// <java-name>
		/// appendMultipleHeight
		/// </java-name>
		[global::Android.Runtime.Register ("appendMultipleHeight", "([BI)V", "GetAppendMultipleHeight_arrayBIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendMultipleHeight (byte[] p0, int p1);

		/// <java-name>
		/// appendEmphasis
		/// </java-name>
		[global::Android.Runtime.Register ("appendEmphasis", "([B)V", "GetAppendEmphasis_arrayBHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendEmphasis (byte[] p0);

		/// <java-name>
		/// appendMultipleWidth
		/// </java-name>
		[global::Android.Runtime.Register ("appendMultipleWidth", "([BI)V", "GetAppendMultipleWidth_arrayBIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendMultipleWidth (byte[] p0, int p1);

		/// <java-name>
		/// appendRaw
		/// </java-name>
		[global::Android.Runtime.Register ("appendRaw", "([B)V", "GetAppendRaw_arrayBHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendRaw (byte[] p0);

		/// <java-name>
		/// appendInvert
		/// </java-name>
		[global::Android.Runtime.Register ("appendInvert", "([B)V", "GetAppendInvert_arrayBHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendInvert (byte[] p0);

		/// <java-name>
		/// appendUnderLine
		/// </java-name>
		[global::Android.Runtime.Register ("appendUnderLine", "([B)V", "GetAppendUnderLine_arrayBHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendUnderLine (byte[] p0);

		/// <java-name>
		/// appendLineFeed
		/// </java-name>
		[global::Android.Runtime.Register ("appendLineFeed", "([B)V", "GetAppendLineFeed_arrayBHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendLineFeed (byte[] p0);

		/// <java-name>
		/// appendAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendAlignment", "([BLcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendAlignment_arrayBLcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendAlignment (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p1);

		/// <java-name>
		/// appendBarcode
		/// </java-name>
		[global::Android.Runtime.Register ("appendBarcode", "([BLcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;IZ)V", "GetAppendBarcode_arrayBLcom_mivadex_zaldano_ICommandBuilder_BarcodeSymbology_Lcom_mivadex_zaldano_ICommandBuilder_BarcodeWidth_IZHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBarcode (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology p1, global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth p2, int p3, bool p4);

		/// <java-name>
		/// appendBarcodeWithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendBarcodeWithAbsolutePosition", "([BLcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;IZI)V", "GetAppendBarcodeWithAbsolutePosition_arrayBLcom_mivadex_zaldano_ICommandBuilder_BarcodeSymbology_Lcom_mivadex_zaldano_ICommandBuilder_BarcodeWidth_IZIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBarcodeWithAbsolutePosition (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology p1, global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth p2, int p3, bool p4, int p5);

		/// <java-name>
		/// appendBarcodeWithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendBarcodeWithAlignment", "([BLcom/mivadex/zaldano/ICommandBuilder$BarcodeSymbology;Lcom/mivadex/zaldano/ICommandBuilder$BarcodeWidth;IZLcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendBarcodeWithAlignment_arrayBLcom_mivadex_zaldano_ICommandBuilder_BarcodeSymbology_Lcom_mivadex_zaldano_ICommandBuilder_BarcodeWidth_IZLcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBarcodeWithAlignment (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderBarcodeSymbology p1, global::Com.Mivadex.Zaldano.CommandBuilderBarcodeWidth p2, int p3, bool p4, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p5);

		/// <java-name>
		/// appendAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendAlignment", "(Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendAlignment_Lcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendAlignment (global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p0);

		/// <java-name>
		/// appendCutPaper
		/// </java-name>
		[global::Android.Runtime.Register ("appendCutPaper", "(Lcom/mivadex/zaldano/ICommandBuilder$CutPaperAction;)V", "GetAppendCutPaper_Lcom_mivadex_zaldano_ICommandBuilder_CutPaperAction_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendCutPaper (global::Com.Mivadex.Zaldano.CommandBuilderCutPaperAction p0);

		/// <java-name>
		/// appendBitmapWithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAlignment", "(Landroid/graphics/Bitmap;ZLcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendBitmapWithAlignment_Landroid_graphics_Bitmap_ZLcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAlignment (global::Android.Graphics.Bitmap p0, bool p1, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p2);

		/// <java-name>
		/// appendBitmapWithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAlignment", "(Landroid/graphics/Bitmap;ZLcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendBitmapWithAlignment_Landroid_graphics_Bitmap_ZLcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_Lcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAlignment (global::Android.Graphics.Bitmap p0, bool p1, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p2, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p3);

		/// <java-name>
		/// appendBitmapWithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAlignment", "(Landroid/graphics/Bitmap;ZIZLcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendBitmapWithAlignment_Landroid_graphics_Bitmap_ZIZLcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAlignment (global::Android.Graphics.Bitmap p0, bool p1, int p2, bool p3, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p4);

		/// <java-name>
		/// appendBitmapWithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAlignment", "(Landroid/graphics/Bitmap;ZIZLcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;Lcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendBitmapWithAlignment_Landroid_graphics_Bitmap_ZIZLcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_Lcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAlignment (global::Android.Graphics.Bitmap p0, bool p1, int p2, bool p3, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p4, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p5);

		/// <java-name>
		/// appendBitmap
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmap", "(Landroid/graphics/Bitmap;Z)V", "GetAppendBitmap_Landroid_graphics_Bitmap_ZHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmap (global::Android.Graphics.Bitmap p0, bool p1);

		/// <java-name>
		/// appendBitmap
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmap", "(Landroid/graphics/Bitmap;ZLcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;)V", "GetAppendBitmap_Landroid_graphics_Bitmap_ZLcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmap (global::Android.Graphics.Bitmap p0, bool p1, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p2);

		/// <java-name>
		/// appendBitmap
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmap", "(Landroid/graphics/Bitmap;ZIZ)V", "GetAppendBitmap_Landroid_graphics_Bitmap_ZIZHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmap (global::Android.Graphics.Bitmap p0, bool p1, int p2, bool p3);

		/// <java-name>
		/// appendBitmap
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmap", "(Landroid/graphics/Bitmap;ZIZLcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;)V", "GetAppendBitmap_Landroid_graphics_Bitmap_ZIZLcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmap (global::Android.Graphics.Bitmap p0, bool p1, int p2, bool p3, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p4);

		/// <java-name>
		/// appendBitmapWithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAbsolutePosition", "(Landroid/graphics/Bitmap;ZI)V", "GetAppendBitmapWithAbsolutePosition_Landroid_graphics_Bitmap_ZIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAbsolutePosition (global::Android.Graphics.Bitmap p0, bool p1, int p2);

		/// <java-name>
		/// appendBitmapWithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAbsolutePosition", "(Landroid/graphics/Bitmap;ZIZLcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;I)V", "GetAppendBitmapWithAbsolutePosition_Landroid_graphics_Bitmap_ZIZLcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAbsolutePosition (global::Android.Graphics.Bitmap p0, bool p1, int p2, bool p3, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p4, int p5);

		/// <java-name>
		/// appendBitmapWithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAbsolutePosition", "(Landroid/graphics/Bitmap;ZLcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;I)V", "GetAppendBitmapWithAbsolutePosition_Landroid_graphics_Bitmap_ZLcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAbsolutePosition (global::Android.Graphics.Bitmap p0, bool p1, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p2, int p3);

		/// <java-name>
		/// appendBitmapWithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendBitmapWithAbsolutePosition", "(Landroid/graphics/Bitmap;ZIZI)V", "GetAppendBitmapWithAbsolutePosition_Landroid_graphics_Bitmap_ZIZIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBitmapWithAbsolutePosition (global::Android.Graphics.Bitmap p0, bool p1, int p2, bool p3, int p4);

		/// <java-name>
		/// appendBlackMark
		/// </java-name>
		[global::Android.Runtime.Register ("appendBlackMark", "(Lcom/mivadex/zaldano/ICommandBuilder$BlackMarkType;)V", "GetAppendBlackMark_Lcom_mivadex_zaldano_ICommandBuilder_BlackMarkType_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendBlackMark (global::Com.Mivadex.Zaldano.CommandBuilderBlackMarkType p0);

		/// <java-name>
		/// appendCharacterSpace
		/// </java-name>
		[global::Android.Runtime.Register ("appendCharacterSpace", "(I)V", "GetAppendCharacterSpace_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendCharacterSpace (int p0);

		/// <java-name>
		/// appendCodePage
		/// </java-name>
		[global::Android.Runtime.Register ("appendCodePage", "(Lcom/mivadex/zaldano/ICommandBuilder$CodePageType;)V", "GetAppendCodePage_Lcom_mivadex_zaldano_ICommandBuilder_CodePageType_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendCodePage (global::Com.Mivadex.Zaldano.CommandBuilderCodePageType p0);

		/// <java-name>
		/// appendEmphasis
		/// </java-name>
		[global::Android.Runtime.Register ("appendEmphasis", "(Z)V", "GetAppendEmphasis_ZHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendEmphasis (bool p0);

		/// <java-name>
		/// appendFontStyle
		/// </java-name>
		[global::Android.Runtime.Register ("appendFontStyle", "(Lcom/mivadex/zaldano/ICommandBuilder$FontStyleType;)V", "GetAppendFontStyle_Lcom_mivadex_zaldano_ICommandBuilder_FontStyleType_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendFontStyle (global::Com.Mivadex.Zaldano.CommandBuilderFontStyleType p0);

		/// <java-name>
		/// appendMultipleWidth
		/// </java-name>
		[global::Android.Runtime.Register ("appendMultipleWidth", "(I)V", "GetAppendMultipleWidth_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendMultipleWidth (int p0);

		/// <java-name>
		/// appendHorizontalTabPosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendHorizontalTabPosition", "([I)V", "GetAppendHorizontalTabPosition_arrayIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendHorizontalTabPosition (int[] p0);

		/// <java-name>
		/// appendInitialization
		/// </java-name>
		[global::Android.Runtime.Register ("appendInitialization", "(Lcom/mivadex/zaldano/ICommandBuilder$InitializationType;)V", "GetAppendInitialization_Lcom_mivadex_zaldano_ICommandBuilder_InitializationType_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendInitialization (global::Com.Mivadex.Zaldano.CommandBuilderInitializationType p0);

		/// <java-name>
		/// appendInternational
		/// </java-name>
		[global::Android.Runtime.Register ("appendInternational", "(Lcom/mivadex/zaldano/ICommandBuilder$InternationalType;)V", "GetAppendInternational_Lcom_mivadex_zaldano_ICommandBuilder_InternationalType_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendInternational (global::Com.Mivadex.Zaldano.CommandBuilderInternationalType p0);

		/// <java-name>
		/// appendInvert
		/// </java-name>
		[global::Android.Runtime.Register ("appendInvert", "(Z)V", "GetAppendInvert_ZHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendInvert (bool p0);

		/// <java-name>
		/// appendLineFeed
		/// </java-name>
		[global::Android.Runtime.Register ("appendLineFeed", "()V", "GetAppendLineFeedHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendLineFeed ();

		/// <java-name>
		/// appendLineFeed
		/// </java-name>
		[global::Android.Runtime.Register ("appendLineFeed", "(I)V", "GetAppendLineFeed_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendLineFeed (int p0);

		/// <java-name>
		/// appendLineSpace
		/// </java-name>
		[global::Android.Runtime.Register ("appendLineSpace", "(I)V", "GetAppendLineSpace_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendLineSpace (int p0);

		/// <java-name>
		/// appendLogo
		/// </java-name>
		[global::Android.Runtime.Register ("appendLogo", "(Lcom/mivadex/zaldano/ICommandBuilder$LogoSize;I)V", "GetAppendLogo_Lcom_mivadex_zaldano_ICommandBuilder_LogoSize_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendLogo (global::Com.Mivadex.Zaldano.CommandBuilderLogoSize p0, int p1);

		/// <java-name>
		/// appendMultiple
		/// </java-name>
		[global::Android.Runtime.Register ("appendMultiple", "(II)V", "GetAppendMultiple_IIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendMultiple (int p0, int p1);

		/// <java-name>
		/// appendPageModeRotation
		/// </java-name>
		[global::Android.Runtime.Register ("appendPageModeRotation", "(Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;)V", "GetAppendPageModeRotation_Lcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPageModeRotation (global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p0);

		/// <java-name>
		/// appendPageModeVerticalAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendPageModeVerticalAbsolutePosition", "(I)V", "GetAppendPageModeVerticalAbsolutePosition_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPageModeVerticalAbsolutePosition (int p0);

		/// <java-name>
		/// appendPdf417
		/// </java-name>
		[global::Android.Runtime.Register ("appendPdf417", "([BIILcom/mivadex/zaldano/ICommandBuilder$Pdf417Level;II)V", "GetAppendPdf417_arrayBIILcom_mivadex_zaldano_ICommandBuilder_Pdf417Level_IIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPdf417 (byte[] p0, int p1, int p2, global::Com.Mivadex.Zaldano.CommandBuilderPdf417Level p3, int p4, int p5);

		/// <java-name>
		/// appendPdf417WithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendPdf417WithAbsolutePosition", "([BIILcom/mivadex/zaldano/ICommandBuilder$Pdf417Level;III)V", "GetAppendPdf417WithAbsolutePosition_arrayBIILcom_mivadex_zaldano_ICommandBuilder_Pdf417Level_IIIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPdf417WithAbsolutePosition (byte[] p0, int p1, int p2, global::Com.Mivadex.Zaldano.CommandBuilderPdf417Level p3, int p4, int p5, int p6);

		/// <java-name>
		/// appendPdf417WithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendPdf417WithAlignment", "([BIILcom/mivadex/zaldano/ICommandBuilder$Pdf417Level;IILcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendPdf417WithAlignment_arrayBIILcom_mivadex_zaldano_ICommandBuilder_Pdf417Level_IILcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPdf417WithAlignment (byte[] p0, int p1, int p2, global::Com.Mivadex.Zaldano.CommandBuilderPdf417Level p3, int p4, int p5, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p6);

		/// <java-name>
		/// appendPeripheral
		/// </java-name>
		[global::Android.Runtime.Register ("appendPeripheral", "(Lcom/mivadex/zaldano/ICommandBuilder$PeripheralChannel;)V", "GetAppendPeripheral_Lcom_mivadex_zaldano_ICommandBuilder_PeripheralChannel_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPeripheral (global::Com.Mivadex.Zaldano.CommandBuilderPeripheralChannel p0);

		/// <java-name>
		/// appendPeripheral
		/// </java-name>
		[global::Android.Runtime.Register ("appendPeripheral", "(Lcom/mivadex/zaldano/ICommandBuilder$PeripheralChannel;I)V", "GetAppendPeripheral_Lcom_mivadex_zaldano_ICommandBuilder_PeripheralChannel_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPeripheral (global::Com.Mivadex.Zaldano.CommandBuilderPeripheralChannel p0, int p1);

		/// <java-name>
		/// appendPrintableArea
		/// </java-name>
		[global::Android.Runtime.Register ("appendPrintableArea", "(Lcom/mivadex/zaldano/ICommandBuilder$PrintableAreaType;)V", "GetAppendPrintableArea_Lcom_mivadex_zaldano_ICommandBuilder_PrintableAreaType_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendPrintableArea (global::Com.Mivadex.Zaldano.CommandBuilderPrintableAreaType p0);

		/// <java-name>
		/// appendQrCode
		/// </java-name>
		[global::Android.Runtime.Register ("appendQrCode", "([BLcom/mivadex/zaldano/ICommandBuilder$QrCodeModel;Lcom/mivadex/zaldano/ICommandBuilder$QrCodeLevel;I)V", "GetAppendQrCode_arrayBLcom_mivadex_zaldano_ICommandBuilder_QrCodeModel_Lcom_mivadex_zaldano_ICommandBuilder_QrCodeLevel_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendQrCode (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderQrCodeModel p1, global::Com.Mivadex.Zaldano.CommandBuilderQrCodeLevel p2, int p3);

		/// <java-name>
		/// appendQrCodeWithAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendQrCodeWithAbsolutePosition", "([BLcom/mivadex/zaldano/ICommandBuilder$QrCodeModel;Lcom/mivadex/zaldano/ICommandBuilder$QrCodeLevel;II)V", "GetAppendQrCodeWithAbsolutePosition_arrayBLcom_mivadex_zaldano_ICommandBuilder_QrCodeModel_Lcom_mivadex_zaldano_ICommandBuilder_QrCodeLevel_IIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendQrCodeWithAbsolutePosition (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderQrCodeModel p1, global::Com.Mivadex.Zaldano.CommandBuilderQrCodeLevel p2, int p3, int p4);

		/// <java-name>
		/// appendQrCodeWithAlignment
		/// </java-name>
		[global::Android.Runtime.Register ("appendQrCodeWithAlignment", "([BLcom/mivadex/zaldano/ICommandBuilder$QrCodeModel;Lcom/mivadex/zaldano/ICommandBuilder$QrCodeLevel;ILcom/mivadex/zaldano/ICommandBuilder$AlignmentPosition;)V", "GetAppendQrCodeWithAlignment_arrayBLcom_mivadex_zaldano_ICommandBuilder_QrCodeModel_Lcom_mivadex_zaldano_ICommandBuilder_QrCodeLevel_ILcom_mivadex_zaldano_ICommandBuilder_AlignmentPosition_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendQrCodeWithAlignment (byte[] p0, global::Com.Mivadex.Zaldano.CommandBuilderQrCodeModel p1, global::Com.Mivadex.Zaldano.CommandBuilderQrCodeLevel p2, int p3, global::Com.Mivadex.Zaldano.CommandBuilderAlignmentPosition p4);

		/// <java-name>
		/// appendRaw
		/// </java-name>
		[global::Android.Runtime.Register ("appendRaw", "(B)V", "GetAppendRaw_BHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendRaw (sbyte p0);

		/// <java-name>
		/// appendSound
		/// </java-name>
		[global::Android.Runtime.Register ("appendSound", "(Lcom/mivadex/zaldano/ICommandBuilder$SoundChannel;)V", "GetAppendSound_Lcom_mivadex_zaldano_ICommandBuilder_SoundChannel_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendSound (global::Com.Mivadex.Zaldano.CommandBuilderSoundChannel p0);

		/// <java-name>
		/// appendTopMargin
		/// </java-name>
		[global::Android.Runtime.Register ("appendTopMargin", "(I)V", "GetAppendTopMargin_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendTopMargin (int p0);

		/// <java-name>
		/// appendUnderLine
		/// </java-name>
		[global::Android.Runtime.Register ("appendUnderLine", "(Z)V", "GetAppendUnderLine_ZHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendUnderLine (bool p0);

		/// <java-name>
		/// appendMultiple
		/// </java-name>
		[global::Android.Runtime.Register ("appendMultiple", "([BII)V", "GetAppendMultiple_arrayBIIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendMultiple (byte[] p0, int p1, int p2);

		/// <java-name>
		/// appendSound
		/// </java-name>
		[global::Android.Runtime.Register ("appendSound", "(Lcom/mivadex/zaldano/ICommandBuilder$SoundChannel;I)V", "GetAppendSound_Lcom_mivadex_zaldano_ICommandBuilder_SoundChannel_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendSound (global::Com.Mivadex.Zaldano.CommandBuilderSoundChannel p0, int p1);

		/// <java-name>
		/// appendSound
		/// </java-name>
		[global::Android.Runtime.Register ("appendSound", "(Lcom/mivadex/zaldano/ICommandBuilder$SoundChannel;III)V", "GetAppendSound_Lcom_mivadex_zaldano_ICommandBuilder_SoundChannel_IIIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendSound (global::Com.Mivadex.Zaldano.CommandBuilderSoundChannel p0, int p1, int p2, int p3);

		/// <java-name>
		/// appendUnitFeed
		/// </java-name>
		[global::Android.Runtime.Register ("appendUnitFeed", "(I)V", "GetAppendUnitFeed_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendUnitFeed (int p0);

		/// <java-name>
		/// appendLineFeed
		/// </java-name>
		[global::Android.Runtime.Register ("appendLineFeed", "([BI)V", "GetAppendLineFeed_arrayBIHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendLineFeed (byte[] p0, int p1);

		/// <java-name>
		/// appendMultipleHeight
		/// </java-name>
		[global::Android.Runtime.Register ("appendMultipleHeight", "(I)V", "GetAppendMultipleHeight_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendMultipleHeight (int p0);

		/// <java-name>
		/// appendAbsolutePosition
		/// </java-name>
		[global::Android.Runtime.Register ("appendAbsolutePosition", "(I)V", "GetAppendAbsolutePosition_IHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void AppendAbsolutePosition (int p0);

		/// <java-name>
		/// append
		/// </java-name>
		[global::Android.Runtime.Register ("append", "([B)V", "GetAppend_arrayBHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void Append (byte[] p0);

		/// <java-name>
		/// append
		/// </java-name>
		[global::Android.Runtime.Register ("append", "(B)V", "GetAppend_BHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void Append (sbyte p0);

		/// <java-name>
		/// beginDocument
		/// </java-name>
		[global::Android.Runtime.Register ("beginDocument", "()V", "GetBeginDocumentHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void BeginDocument ();

		/// <java-name>
		/// endDocument
		/// </java-name>
		[global::Android.Runtime.Register ("endDocument", "()V", "GetEndDocumentHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void EndDocument ();

		/// <java-name>
		/// getCommands
		/// </java-name>
		[global::Android.Runtime.Register ("getCommands", "()[B", "GetGetCommandsHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		byte[] GetCommands ();

		/// <java-name>
		/// beginPageMode
		/// </java-name>
		[global::Android.Runtime.Register ("beginPageMode", "(Landroid/graphics/Rect;Lcom/mivadex/zaldano/ICommandBuilder$BitmapConverterRotation;)V", "GetBeginPageMode_Landroid_graphics_Rect_Lcom_mivadex_zaldano_ICommandBuilder_BitmapConverterRotation_Handler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void BeginPageMode (global::Android.Graphics.Rect p0, global::Com.Mivadex.Zaldano.CommandBuilderBitmapConverterRotation p1);

		/// <java-name>
		/// endPageMode
		/// </java-name>
		[global::Android.Runtime.Register ("endPageMode", "()V", "GetEndPageModeHandler:Com.Mivadex.Zaldano.ICommandBuilderInvoker, JalraZo")]
		void EndPageMode ();
	}

	/// <java-name>
	/// com/mivadex/zaldano/IConnectionCallback
	/// </java-name>
	[global::Android.Runtime.Register ("com/mivadex/zaldano/IConnectionCallback", "", "Com.Mivadex.Zaldano.IConnectionCallbackInvoker")]
	public interface IConnectionCallback : global::Android.Runtime.IJavaObject, IDisposable {

		/// <java-name>
		/// onDisconnected
		/// </java-name>
		[global::Android.Runtime.Register ("onDisconnected", "()V", "GetOnDisconnectedHandler:Com.Mivadex.Zaldano.IConnectionCallbackInvoker, JalraZo")]
		void OnDisconnected ();

		/// <java-name>
		/// onConnected
		/// </java-name>
		[global::Android.Runtime.Register ("onConnected", "(Lcom/mivadex/zaldano/IConnectionCallback$ConnectResult;)V", "GetOnConnected_Lcom_mivadex_zaldano_IConnectionCallback_ConnectResult_Handler:Com.Mivadex.Zaldano.IConnectionCallbackInvoker, JalraZo")]
		void OnConnected (global::Com.Mivadex.Zaldano.ConnectionCallbackConnectResult p0);

	}
}
