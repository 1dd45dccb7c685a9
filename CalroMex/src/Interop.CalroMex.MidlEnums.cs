/*
 * Defines int-backed enums that give names to fixed integer codes: picture types, video and audio
 * codecs, mouse button bits, alignment, display modes, renderers, create/append mode, error codes,
 * container formats, key-frame seek choices and decoder kinds. Each member has an explicit value,
 * so anything that stores or passes these codes as plain integers keeps the same meaning if
 * members are reordered.
 */
namespace CalroMex
{
    public enum __MIDL_ICalroMexAx_0001 : int
    {
        /// <summary>
        /// NONE_PICTURE is 0, so it is also the default for an unset field of this type.
        /// </summary>
        NONE_PICTURE = 0,
        I_PICTURE = 1,
        P_PICTURE = 2,
        B_PICTURE = 3,
    }

    public enum __MIDL_ICalroMexAx_0002 : int
    {
        UNKNOWN_VIDEO = 0,
        MPEG1 = 1,
        MPEG2 = 2,
        H264 = 3,
        DV25 = 4,
        DV50 = 5,
        DV100 = 6,
        WMV = 7,
        YUV420_Video = 8,
        YUV422_Video = 9,
    }

    public enum __MIDL_ICalroMexAx_0003 : int
    {
        /// <summary>
        /// Each value is a distinct power of two, so buttons and modifier keys combine by OR. For
        /// example, LEFT_BUTTON | SHIFT_BUTTON is 5. There is no [Flags] attribute, so ToString on
        /// 5 yields "5" rather than the member names. No member is 0, so
        /// default(__MIDL_ICalroMexAx_0003) matches no named button.
        /// </summary>
        LEFT_BUTTON = 1,
        RIGHT_BUTTON = 2,
        SHIFT_BUTTON = 4,
        CONTROL_BUTTON = 8,
        MIDDLE_BUTTON = 16,
        X1_BUTTON = 32,
        X2_BUTTON = 64,
    }

    public enum __MIDL_ICalroMexAx_0004 : int
    {
        UNKNOWN_AUDIO = 0,
        MP1L1_AUDIO = 1,
        MP1L2_AUDIO = 2,
        MP1L3_AUDIO = 3,
        MP2L1_AUDIO = 4,
        MP2L2_AUDIO = 5,
        MP2L3_AUDIO = 6,
        AAC_AUDIO = 7,
        AC3_AUDIO = 8,
        LPCM_AUDIO = 9,
        AES3_AUDIO = 10,
        WMA_AUDIO = 11,
    }

    public enum __MIDL_ICalroMexAx_0005 : int
    {
        Left = 0,
        Center = 1,
        Right = 2,
    }

    public enum __MIDL_ICalroMexAx_0006 : int
    {
        UnknownMode = 0,
        NTSC = 1,
        HD720p5994 = 2,
        HD1080p2997 = 3,
        HD1080i5994 = 4,
    }

    public enum __MIDL_ICalroMexAx_0007 : int
    {
        UnknownVideoRenderer = 0,
        Direct3D = 1,
        GDI = 2,
        DecklinkVideo = 3,
        RemoteDesktop = 4,
    }

    public enum __MIDL_ICalroMexAx_0008 : int
    {
        UnknownAudioRenderer = 0,
        XAudio2 = 1,
        DirectSound = 2,
        Wave = 3,
        DecklinkAudio = 4,
    }

    public enum __MIDL_ICalroMexAx_0009 : int
    {
        /// <summary>
        /// Create is 0, so it is the default mode when none is set.
        /// </summary>
        Create = 0,
        Append = 1,
    }

    public enum __MIDL_ICalroMexAx_0010 : int
    {
        /// <summary>
        /// None is 0 and doubles as the default. The codes run without gaps from 0 to 37, so a
        /// value above 37 matches no member.
        /// </summary>
        None = 0,
        Invalid_Media = 1,
        Start_Stop_Frames = 2,
        Overlay_Mark_In = 3,
        Overlay_Mark_Out = 4,
        Max_Volume = 5,
        Fade_In = 6,
        Fade_Out = 7,
        Video_Output_File = 8,
        Video_Height = 9,
        Video_Width = 10,
        Frame_Rate = 11,
        Interlace_Progressive = 12,
        Color_Format = 13,
        Audio_Bits_Per_Sample = 14,
        Audio_Channel = 15,
        Audio_Sample_Frequency = 16,
        Audio_Output_File = 17,
        Video_Start_Frame = 18,
        Audio_Sync = 19,
        Invalid_Argument = 20,
        Array_Dimension_Mismatch = 21,
        Zero_Length_Array = 22,
        Array_Size_Mismatch = 23,
        Media_Index = 24,
        Mark_In = 25,
        Mark_Out = 26,
        Unsupported_Media_Or_Container_Format = 27,
        Output_File = 28,
        Position_Source = 29,
        Read_Source = 30,
        Write_Output = 31,
        Index_Generation = 32,
        Multiple_Audio_Tracks = 33,
        Video_Track = 34,
        Sample_Table = 35,
        Edit_List = 36,
        Source_Length_Shorter_Than_Mark_Out_Position = 37,
    }

    public enum __MIDL_ICalroMexAx_0011 : int
    {
        UNKNOWN_CONTAINER = 0,
        ELEMENTARY_STREAM = 1,
        PROGRAM_STREAM = 2,
        TRANSPORT_STREAM = 3,
        M2TS = 4,
        MXF = 5,
        MP4 = 6,
        QUICKTIME_MOV = 7,
        OMFI = 8,
        ASF = 9,
        DV = 10,
        Y4M = 11,
        AVI = 12,
    }

    public enum __MIDL_ICalroMexAx_0012 : int
    {
        /// <summary>
        /// Values 0 to 2 pick a key frame, and 3 is unused. MOV_MP4_Disable_Audio is 4, a bit that
        /// values 0 to 2 never set.
        /// </summary>
        Closest_Key_Frame = 0,
        Previous_Key_Frame = 1,
        Next_Key_Frame = 2,
        MOV_MP4_Disable_Audio = 4,
    }

    public enum __MIDL_ICalroMexAx_0013 : int
    {
        Unknown_Video_Decoder = 0,
        Software = 1,
        Hardware = 2,
    }
}
