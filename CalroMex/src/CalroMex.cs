/*
 * Declares the managed side of a native COM media control: result codes, mouse-key bits, picture
 * types, a fixed-layout metadata record, and the ICalroMexAx interface that callers use to load
 * media, choose and play a current clip, capture frames, query monitors, and render or split
 * files. Calls go straight to the native object through the interface. The enums and the struct
 * only give names and layout to values that cross that boundary. The native side reads those
 * values by number and by byte offset, so renumbering an enum member or reordering struct fields
 * or interface members changes what it sees.
 */
namespace CalroMex
{
	// Define CalroMex API Result codes
	public enum ErrorCode
	{
		/// <summary>
		/// Codes 0 through 0x17 are written out in hex. From Media_Index onward each code is an
		/// offset from it: Media_Index is 0x18 (24), so Mark_In is 25 and Audio_Decode is 24 + 14 =
		/// 38 (0x26). Changing Media_Index shifts every code defined from it.
		/// </summary>
		None = 0x0000000,
		Invalid_Media = 0x0000001,
		Start_Stop_Frames = 0x0000002,
		Overlay_Mark_In = 0x0000003,
		Overlay_Mark_Out = 0x0000004,
		Max_Volume = 0x0000005,
		Fade_In = 0x0000006,
		Fade_Out = 0x0000007,
		Video_Output_File = 0x0000008,
		Video_Height = 0x0000009,
		Video_Width = 0x000000A,
		Frame_Rate = 0x000000B,
		Interlace_Progressive = 0x000000C,
		Color_Format = 0x000000D,
		Audio_Bits_Per_Sample = 0x000000E,
		Audio_Channel = 0x000000F,
		Audio_Sample_Frequency = 0x0000010,
		Audio_Output_File = 0x0000011,
		Video_Start_Frame = 0x0000012,
		Audio_Sync = 0x0000013,
		Invalid_Argument = 0x0000014,
		Array_Dimension_Mismatch = 0x0000015,
		Zero_Length_Array = 0x0000016,
		Array_Size_Mismatch = 0x0000017,
		Media_Index = 0x0000018,
		Mark_In = Media_Index + 1,
		Mark_Out = Media_Index + 2,
		Unsupported_Media_Or_Container_Format = Media_Index + 3,
		Output_File = Media_Index + 4,
		Position_Source = Media_Index + 5,
		Read_Source = Media_Index + 6,
		Write_Output = Media_Index + 7,
		Index_Generation = Media_Index + 8,
		Multiple_Audio_Tracks = Media_Index + 9,
		Video_Track = Media_Index + 10,
		Sample_Table = Media_Index + 11,
		Edit_List = Media_Index + 12,
		Source_Length_Shorter_Than_Mark_Out_Position = Media_Index + 13,
		Audio_Decode = Media_Index + 14,
		// Names the callers use for no error
		Success = None,
		Undefined = None
	}

	// Definition of enum: MouseKeys
	public enum MouseKeys
	{
		/// <summary>
		/// Each button or modifier is its own power-of-two bit, so a state is read by masking. Left
		/// button held with Shift is 0x1 | 0x4 = 5, and (state &amp; MouseKeys.SHIFT_BUTTON) != 0
		/// tests for Shift. The enum has no Flags attribute, so ToString on a combined value such
		/// as 5 prints the number.
		/// </summary>
		LEFT_BUTTON = 0x00000001,
		RIGHT_BUTTON = 0x00000002,
		SHIFT_BUTTON = 0x00000004,
		CONTROL_BUTTON = 0x00000008,
		MIDDLE_BUTTON = 0x00000010,
		X1_BUTTON = 0x00000020,
		X2_BUTTON = 0x00000040,
		// Other spellings the callers use
		MK_LBUTTON = LEFT_BUTTON,
		MK_RBUTTON = RIGHT_BUTTON,
		/// <summary>
		/// These aliases add no bits, so testing against mkLeftButton or MK_LBUTTON is the same as
		/// testing against LEFT_BUTTON.
		/// </summary>
		mkLeftButton = LEFT_BUTTON,
		mkRightButton = RIGHT_BUTTON
	}

	// Definition of enum: FrameType
	public enum FrameType
	{
		/// <summary>
		/// These values are a plain sequence, not bits, so compare with == rather than masking. For
		/// example, B_PICTURE (3) masked with P_PICTURE (2) gives 2 and would look like a P
		/// picture.
		/// </summary>
		NONE_PICTURE = 0x00000000,
		I_PICTURE = 0x00000001,
		P_PICTURE = 0x00000002,
		B_PICTURE = 0x00000003,
		// Other spellings the callers use; an IDR frame is reported as an I picture
		FrameTypeI = I_PICTURE,
		FrameTypeIDR = I_PICTURE
	}

	// Define CalroMex Metadata structure
	[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 8)]
	public struct Metadata
	{
		/// <summary>
		/// With sequential layout and Pack = 8, the offsets are: the two doubles at 0 and 8, length
		/// at 16, the 219 data bytes inline at 17 to 235, then four padding bytes. data_position
		/// sits at 240, video_presentation_time_stamp at 248 and video_frame_number at 256. The
		/// record is padded from 260 to 264 bytes, which is what Marshal.SizeOf reports, and a
		/// native buffer must match that size and these offsets.
		/// </summary>
		public double presentation_time_stamp;
		public double decoding_time_stamp;
		/// <summary>
		/// A single byte, so it can only hold 0 to 255.
		/// </summary>
		public byte length;
		/// <summary>
		/// ByValArray embeds the bytes in the record instead of storing a pointer. A Metadata made
		/// with new has data set to null, so allocate 219 bytes before filling it.
		/// </summary>
		[System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst = 219)]
		public byte[] data;
		public ulong data_position;
		public double video_presentation_time_stamp;
		public uint video_frame_number;
	}


	/// <summary>
	/// Casting the native control to this interface gives a runtime-callable wrapper. For
	/// early-bound calls the runtime maps members to vtable slots in declaration order, after the
	/// IUnknown and IDispatch slots because the interface is dual. Moving, inserting or removing a
	/// member therefore sends calls to the wrong native method. DispIds only matter for late-bound
	/// IDispatch calls.
	/// </summary>
	[System.Runtime.InteropServices.ComImport()]
	[System.Runtime.InteropServices.Guid("7450171D-CE0E-4F44-8018-626D5BC8D4B1")]
	[System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)]
	[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
	[System.Runtime.InteropServices.ComConversionLoss()]
	public interface ICalroMexAx
	{
		/// <summary>
		/// No member uses PreserveSig, so a failing HRESULT from the native method is raised as a
		/// COMException. A false result therefore means the call succeeded and reported false. bool
		/// crosses as VARIANT_BOOL, the default for COM interfaces, and strings go as BSTRs, with a
		/// null string passed as a null BSTR.
		/// </summary>
		[System.Runtime.InteropServices.DispId(1)]
		bool LoadMedia([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media);

		[System.Runtime.InteropServices.DispId(2)]
		bool UnloadMedia([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media);

		[System.Runtime.InteropServices.DispId(3)]
		bool IsMediaLoaded([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media);

		[System.Runtime.InteropServices.DispId(4)]
		void ClearMedia();

		/// <summary>
		/// Takes a UInt32 rather than a name. The returned BSTR is copied into a managed string and
		/// freed by the marshaler.
		/// </summary>
		[System.Runtime.InteropServices.DispId(6)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		System.String GetMediaName([System.Runtime.InteropServices.In] System.UInt32 num);

		/// <summary>
		/// The Int32 start and stop here, and in SetCurrentMediaAndPosition and PrepareMedia, match
		/// the Int32 Position property. The Seconds forms take Double values like PositionSeconds,
		/// so pick the form that matches the units of the values you hold.
		/// </summary>
		[System.Runtime.InteropServices.DispId(7)]
		bool SetCurrentMedia([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Int32 start, [System.Runtime.InteropServices.In] System.Int32 stop);

		[System.Runtime.InteropServices.DispId(8)]
		bool SetCurrentMediaSeconds([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Double start, [System.Runtime.InteropServices.In] System.Double stop);

		[System.Runtime.InteropServices.DispId(10)]
		void ClearCurrentMedia();

		[System.Runtime.InteropServices.DispId(11)]
		bool Play([System.Runtime.InteropServices.In] System.Double rate);

		[System.Runtime.InteropServices.DispId(40)]
		bool SetTopFont([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String facename, [System.Runtime.InteropServices.In] System.Int32 size, [System.Runtime.InteropServices.In] bool bold, [System.Runtime.InteropServices.In] bool italic, [System.Runtime.InteropServices.In] bool underline, [System.Runtime.InteropServices.In] bool strikeout);

		[System.Runtime.InteropServices.DispId(41)]
		bool SetBottomFont([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String facename, [System.Runtime.InteropServices.In] System.Int32 size, [System.Runtime.InteropServices.In] bool bold, [System.Runtime.InteropServices.In] bool italic, [System.Runtime.InteropServices.In] bool underline, [System.Runtime.InteropServices.In] bool strikeout);

		[System.Runtime.InteropServices.DispId(42)]
		bool CaptureCurrentFrameToBMP([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String filename);

		[System.Runtime.InteropServices.DispId(44)]
		bool CaptureCurrentFrameToClipboard();

		/// <summary>
		/// ppBits is passed as a raw address. The memory behind it must stay valid for the call
		/// and, if it is managed, be pinned. width, height, stride and bpp describe that buffer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(58)]
		bool SetOverlay([System.Runtime.InteropServices.In] System.Int32 width, [System.Runtime.InteropServices.In] System.Int32 height, [System.Runtime.InteropServices.In] System.Int32 stride, [System.Runtime.InteropServices.In] System.Int32 bpp, [System.Runtime.InteropServices.In] System.IntPtr ppBits);

		[System.Runtime.InteropServices.DispId(59)]
		bool GetOverlay(out System.Int32 width, out System.Int32 height, out System.Int32 stride, out System.Int32 bpp, out System.Int32 pBits);

		[System.Runtime.InteropServices.DispId(65)]
		bool SetCurrentMediaAndPosition([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Int32 start, [System.Runtime.InteropServices.In] System.Int32 stop, [System.Runtime.InteropServices.In] System.Int32 pos);

		[System.Runtime.InteropServices.DispId(66)]
		bool SetCurrentMediaAndPositionSeconds([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Double start, [System.Runtime.InteropServices.In] System.Double stop, [System.Runtime.InteropServices.In] System.Double pos);

		[System.Runtime.InteropServices.DispId(72)]
		void Zoom([System.Runtime.InteropServices.In] System.Double factor, System.Int32 x, System.Int32 y);

		[System.Runtime.InteropServices.DispId(73)]
		bool MediaHasIndex([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media);

		[System.Runtime.InteropServices.DispId(76)]
		bool RemoveMediaIndex([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media);

		[System.Runtime.InteropServices.DispId(79)]
		System.UInt32 MonitorRefreshRate([System.Runtime.InteropServices.In] System.UInt32 monitor_number);

		/// <summary>
		/// Monitor members take a UInt32 number and Display members take a BSTR name.
		/// MonitorToDisplay and DisplayToMonitor translate between the two keys.
		/// </summary>
		[System.Runtime.InteropServices.DispId(91)]
		[return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
		System.String MonitorToDisplay(System.UInt32 monitor_number);

		[System.Runtime.InteropServices.DispId(92)]
		System.UInt32 DisplayToMonitor([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String display_name);

		[System.Runtime.InteropServices.DispId(93)]
		bool MonitorSupportsDirect3D(System.UInt32 display_number);

		[System.Runtime.InteropServices.DispId(94)]
		bool DisplaySupportsDirect3D([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String display_name);

		[System.Runtime.InteropServices.DispId(95)]
		System.UInt32 DisplayRefreshRate([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String display_name);

		[System.Runtime.InteropServices.DispId(101)]
		bool IsVideoRendererAvailable([System.Runtime.InteropServices.In] VideoRenderer renderer);

		[System.Runtime.InteropServices.DispId(102)]
		bool IsAudioRendererAvailable([System.Runtime.InteropServices.In] AudioRenderer renderer);

		/// <summary>
		/// UnmanagedType.Struct marshals the out parameter as a VARIANT, so bmpdata arrives as
		/// whatever object that VARIANT converts to. Check its runtime type before casting.
		/// </summary>
		[System.Runtime.InteropServices.DispId(103)]
		bool CaptureCurrentFrameToByteStream([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.Out] out System.Object bmpdata);

		[System.Runtime.InteropServices.DispId(104)]
		bool CaptureOverlayToByteStream([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.Out] out System.Object bmpdata);

		[System.Runtime.InteropServices.DispId(105)]
		bool PrepareMedia([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Int32 start, [System.Runtime.InteropServices.In] System.Int32 stop, [System.Runtime.InteropServices.In] System.Int32 pos);

		[System.Runtime.InteropServices.DispId(106)]
		bool PrepareMediaSeconds([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Double start, [System.Runtime.InteropServices.In] System.Double stop, [System.Runtime.InteropServices.In] System.Double pos);

		/// <summary>
		/// Overlay crosses as a COM interface pointer, so any stdole picture object can be passed,
		/// and null becomes a null pointer.
		/// </summary>
		[System.Runtime.InteropServices.DispId(107)]
		bool SetCurrentMediaAndVideoSettings([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Int32 start, [System.Runtime.InteropServices.In] System.Int32 stop, [System.Runtime.InteropServices.In] System.Int32 pos, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasName("stdole.IPictureDisp")]
 stdole.IPictureDisp Overlay, [System.Runtime.InteropServices.In] bool overlay_enabled, [System.Runtime.InteropServices.In] bool gamma_correction, [System.Runtime.InteropServices.In] System.Int32 color_level);

		/// <summary>
		/// err comes back as an ErrorCode, separate from the bool result, so read both. Several
		/// codes share names with parameters here, such as Max_Volume, Fade_In, Fade_Out,
		/// Overlay_Mark_In and Overlay_Mark_Out.
		/// </summary>
		[System.Runtime.InteropServices.DispId(108)]
		bool RenderMediaToFile([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In] System.Int32 start, [System.Runtime.InteropServices.In] System.Int32 stop, [System.Runtime.InteropServices.In] bool audio_enabled, [System.Runtime.InteropServices.In] System.UInt32 Max_Volume, [System.Runtime.InteropServices.In] System.UInt32 Fade_In, [System.Runtime.InteropServices.In] System.UInt32 Fade_Out, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] [System.Runtime.InteropServices.ComAliasName("stdole.IPictureDisp")]
 stdole.IPictureDisp Overlay, [System.Runtime.InteropServices.In] System.Int32 overlay_markin, [System.Runtime.InteropServices.In] System.Int32 overlay_markout, [System.Runtime.InteropServices.In] bool gamma_correction, [System.Runtime.InteropServices.In] System.Int32 color_level, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String output, [System.Runtime.InteropServices.In] RenderFileMode mode, out ErrorCode err);

		/// <summary>
		/// mark_ins, mark_outs and output_files are Object parameters marshaled as VARIANTs, so a
		/// managed array passed in crosses as a SAFEARRAY inside the VARIANT. split_mark_ins and
		/// split_mark_outs come back the same way and need a type check before use. ErrorCode has
		/// codes named for array problems, such as Array_Dimension_Mismatch, Zero_Length_Array and
		/// Array_Size_Mismatch.
		/// </summary>
		[System.Runtime.InteropServices.DispId(116)]
		bool SplitMedia([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String media, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object mark_ins, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object mark_outs, [System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] System.Object output_files, [System.Runtime.InteropServices.In] SplitMediaMode flags, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.Out] out System.Object split_mark_ins, [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)][System.Runtime.InteropServices.Out] out System.Object split_mark_outs, out ErrorCode err);

		/// <summary>
		/// Returns an Int32, the same type as Position, so the result can be compared with or
		/// assigned to it directly.
		/// </summary>
		[System.Runtime.InteropServices.DispId(126)]
		System.Int32 PresentationTimeStampToFrameNumber([System.Runtime.InteropServices.In] System.Double pts);

		// Properties the program reads and sets. The type library's DispIds for them are not in this
		// source, so none is given. Colors are OLE_COLOR values.
		bool AudioEnabled { get; set; }
		bool AccelerateH264VideoDecoding { get; set; }
		bool AccelerateMpeg2VideoDecoding { get; set; }
		uint TopSize { get; set; }
		uint BottomSize { get; set; }
		string TopText { get; set; }
		string BottomText { get; set; }
		uint TopForeColor { get; set; }
		uint BottomForeColor { get; set; }
		bool TopVisible { get; set; }
		TextAlignment BottomTextAlignment { get; set; }
		int ColorLevel { get; set; }
		bool GammaCorrection { get; set; }
		bool DualVideoEnabled { get; set; }
		bool FullScreen { get; set; }
		uint FullScreenMonitor { get; set; }
		bool MaintainVideoAspectRatio { get; set; }
		bool LoggingEnabled { get; set; }
		string LoggingOutputDirectory { get; set; }
		bool OverlayEnabled { get; set; }
		/// <summary>
		/// Position is an Int32 and PositionSeconds a Double, the same split as the Int32 and
		/// Double method forms. Setting either one goes through a COM property call on the native
		/// object.
		/// </summary>
		int Position { get; set; }
		double PositionSeconds { get; set; }
		int Volume { get; set; }
		string PositionSMPTE { get; }
		string PositionSMPTEDrop { get; }
		int Duration { get; }
		double DurationSeconds { get; }
		string DurationSMPTEDrop { get; }
		double FrameRate { get; }
		double PlayRate { get; }
		string CurrentMedia { get; }
		uint NumberMedia { get; }
		uint NumberMonitors { get; }
		/// <summary>
		/// Compare this with FrameType members using ==, as the FrameType values are not bits.
		/// </summary>
		FrameType CurrentFrameType { get; }
		VideoFrameInformation CurrentVideoFrameInformation { get; }
		/// <summary>
		/// Arrays on a COM interface marshal as SAFEARRAYs by default, so each read of these
		/// properties builds a new managed array. Read one into a local once rather than indexing
		/// the property inside a loop.
		/// </summary>
		uint[] KeyFrameNumbersEncoded { get; }
		uint[] KeyFrameNumbersDisplay { get; }
		/// <summary>
		/// Returns an array of SmpteTimecode values, built anew on every read like the other
		/// key-frame arrays.
		/// </summary>
		SmpteTimecode[] KeyFrameSmpteTimecode { get; }
		double[] KeyFrameOffsetPTS { get; }
		int VideoNativeWidth { get; }
		int VideoNativeHeight { get; }
		int VideoPreferredDisplayWidth { get; }
		int VideoPreferredDisplayHeight { get; }
		int VideoAspectRatioWidth { get; }
		int VideoAspectRatioHeight { get; }
		bool VideoHardwareAccelerationAvailable { get; }
		bool CPUSupportsVideoAcceleration { get; }
		bool CanAdjustColorLevel { get; }
		VideoRenderer VideoRenderer { get; }
		AudioRenderer AudioRenderer { get; }
		VideoType CurrentVideoType { get; }
		AudioType CurrentAudioType { get; }
		ContainerFormatType CurrentContainerFormatType { get; }
		uint AudioBitRate { get; }
		uint AudioBitsPerSample { get; }
		uint AudioChannelCount { get; }
		uint AudioSampleFrequency { get; }

	}

}
