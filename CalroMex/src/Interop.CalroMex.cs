/*
 * Declares four int-backed enumerations for audio renderers, audio codecs, container formats and
 * display modes, each with explicitly numbered members so every name keeps a fixed integer value.
 */
namespace CalroMex {
    public enum AudioRenderer : int {
        /// <summary>
        /// Zero is an enum's default value, so an unset field reads as unknown; the other three
        /// enums follow this pattern.
        /// </summary>
        UnknownAudioRenderer = 0,
        XAudio2 = 1,
        DirectSound = 2,
        Wave = 3,
        DecklinkAudio = 4,
    }
    public enum AudioType : int {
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
    public enum ContainerFormatType : int {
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
    public enum DisplayMode : int {
        UnknownMode = 0,
        NTSC = 1,
        HD720p5994 = 2,
        HD1080p2997 = 3,
        HD1080i5994 = 4,
    }
}
