' Declares the enums, the callback delegate and the structures used to exchange audio stream, tag,
' FFT and wave device data with unmanaged code. Structures with explicit layout pin every field to
' a byte offset so marshalling produces a fixed binary layout, while TID3InfoEx and TID3Picture
' carry no layout and hold managed objects. Many enums use single-bit values, so a set of them
' fits in one integer.
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal

Namespace libZPlay


    Public Enum TBPMDetectionMethod
        dmPeaks = 0
        dmAutoCorrelation = 1
    End Enum

    ''' <summary>
    ''' Callback signature; msg says which event fired and param1 and param2 carry its data, with
    ''' MsgStreamBufferDoneAsync as the only message defined.
    ''' </summary>
    Public Delegate Function TCallbackFunc(ByVal objptr As UInt32, ByVal user_data As Integer, ByVal msg As TCallbackMessage, _
                                ByVal param1 As UInt32, ByVal param2 As UInt32) _
                                As Integer

    Public Enum TCallbackMessage
        MsgStreamBufferDoneAsync = 1
    End Enum

    Public Enum TFFTGraphHorizontalScale
        gsLogarithmic = 0
        gsLinear = 1
    End Enum

    ''' <summary>
    ''' These members are minimum sizes rather than choices, so the enum serves as a pair of named
    ''' constants.
    ''' </summary>
    Public Enum TFFTGraphSize
        FFTGraphMinWidth = 100
        FFTGraphMinHeight = 60
    End Enum

    Public Enum TFFTGraphType
        gtLinesLeftOnTop = 0
        gtLinesRightOnTop = 1
        gtAreaLeftOnTop = 2
        gtAreaRightOnTop = 3
        gtBarsLeftOnTop = 4
        gtBarsRightOnTop = 5
        gtSpectrum = 6
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so the default value 0 of a TFFTWindow variable matches no member.
    ''' </summary>
    Public Enum TFFTWindow
        fwRectangular = 1
        fwHamming = 2
        fwHann = 3
        fwCosine = 4
        fwLanczos = 5
        fwBartlett = 6
        fwTriangular = 7
        fwGauss = 8
        fwBartlettHann = 9
        fwBlackman = 10
        fwNuttall = 11
        fwBlackmanHarris = 12
        fwBlackmanNuttall = 13
        fwFlatTop = 14
    End Enum


    ''' <summary>
    ''' With CharSet.Unicode each String field marshals as a pointer to a UTF-16 string; the offsets
    ''' give each pointer a 4-byte slot, so the seven fields span 28 bytes.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Explicit, CharSet:=CharSet.Unicode)> _
    Public Structure TID3Info
        <FieldOffset(0)> Public Title As String
        <FieldOffset(4)> Public Artist As String
        <FieldOffset(8)> Public Album As String
        <FieldOffset(12)> Public Year As String
        <FieldOffset(16)> Public Comment As String
        <FieldOffset(20)> Public Track As String
        <FieldOffset(24)> Public Genre As String
    End Structure

    ''' <summary>
    ''' No layout attribute and Bitmap and MemoryStream fields make this a managed-side type, filled
    ''' by code rather than marshalled directly.
    ''' </summary>
    Public Structure TID3InfoEx
        Public Title As String
        Public Artist As String
        Public Album As String
        Public Year As String
        Public Comment As String
        Public Track As String
        Public Genre As String
        Public AlbumArtist As String
        Public Composer As String
        Public OriginalArtist As String
        Public Copyright As String
        Public URL As String
        Public Encoder As String
        Public Publisher As String
        Public BPM As Integer
        Public Picture As TID3Picture
    End Structure

    ''' <summary>
    ''' PicturePresent tells whether the other fields hold a picture; Bitmap and BitStream are
    ''' object references and stay Nothing until assigned.
    ''' </summary>
    Public Structure TID3Picture
        Public PicturePresent As Boolean
        Public PictureType As Integer
        Public Description As String
        Public Bitmap As Bitmap
        Public BitStream As IO.MemoryStream
    End Structure

    Public Enum TID3Version
        id3Version1 = 1
        id3Version2 = 2
    End Enum


    ''' <summary>
    ''' Members are single bits, 1 to 8, so a value can be tested with And.
    ''' </summary>
    Public Enum TSeekMethod
        smFromBeginning = 1
        smFromEnd = 2
        smFromCurrentForward = 4
        smFromCurrentBackward = 8
    End Enum

    Public Enum TSettingID
        sidWaveBufferSize = 1
        sidAccurateLength = 2
        sidAccurateSeek = 3
        sidSamplerate = 4
        sidChannelNumber = 5
        sidBitPerSample = 6
        sidBigEndian = 7
    End Enum

    Public Enum TStreamFormat
        sfUnknown = 0
        sfMp3 = 1
        sfOgg = 2
        sfWav = 3
        sfPCM = 4
        sfFLAC = 5
        sfFLACOgg = 6
        sfAC3 = 7
        sfAacADTS = 8
        sfWaveIn = 9
        ''' <summary>
        ''' Set well apart from the concrete formats at 1000, so new formats can be numbered after
        ''' sfWaveIn without reaching it.
        ''' </summary>
        sfAutodetect = 1000
    End Enum

    <StructLayoutAttribute(LayoutKind.Explicit)> _
    Public Structure TStreamHMSTime
        <FieldOffset(0)> Public hour As UInt32
        <FieldOffset(4)> Public minute As UInt32
        <FieldOffset(8)> Public second As UInt32
        <FieldOffset(12)> Public millisecond As UInt32
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential, CharSet:=CharSet.Unicode)> _
    Public Structure TStreamInfo
        <FieldOffset(0)> Public SamplingRate As Integer
        <FieldOffset(4)> Public ChannelNumber As Integer
        ''' <summary>
        ''' A Boolean in a marshalled structure defaults to a 4-byte Win32 BOOL, which is why
        ''' Bitrate follows at offset 12.
        ''' </summary>
        <FieldOffset(8)> Public VBR As Boolean
        <FieldOffset(12)> Public Bitrate As Integer
        <FieldOffset(16)> Public Length As TStreamTime
        ''' <summary>
        ''' Length is a TStreamTime of 28 bytes (three UInt32 plus a 16-byte TStreamHMSTime), so it
        ''' ends at 16 + 28 = 44. The layout is sequential, so Description starts there in a 32-bit
        ''' process and at the next pointer boundary, 48, in a 64-bit one.
        ''' </summary>
        <FieldOffset(44)> Public Description As String
    End Structure

    <StructLayoutAttribute(LayoutKind.Explicit)> _
    Public Structure TStreamLoadInfo
        <FieldOffset(0)> Public NumberOfBuffers As UInt32
        <FieldOffset(4)> Public NumberOfBytes As UInt32
    End Structure

    <StructLayoutAttribute(LayoutKind.Explicit)> _
    Public Structure TStreamStatus
        ''' <summary>
        ''' Each Boolean marshals as a 4-byte BOOL, so fPause sits at offset 4 and the structure
        ''' spans 8 bytes.
        ''' </summary>
        <FieldOffset(0)> Public fPlay As Boolean
        <FieldOffset(4)> Public fPause As Boolean
    End Structure

    <StructLayoutAttribute(LayoutKind.Explicit)> _
    Public Structure TStreamTime
        <FieldOffset(0)> Public sec As UInt32
        <FieldOffset(4)> Public ms As UInt32
        <FieldOffset(8)> Public samples As UInt32
        ''' <summary>
        ''' Nested after three UInt32 fields, hms starts at 12 and ends at 28, the full size of
        ''' TStreamTime.
        ''' </summary>
        <FieldOffset(12)> Public hms As TStreamHMSTime
    End Structure

    ''' <summary>
    ''' Values are distinct bits (1, 2, 4, 8), so several formats can be combined with Or.
    ''' </summary>
    Public Enum TTimeFormat As UInteger
        tfMillisecond = 1
        tfSecond = 2
        tfHMS = 4
        tfSamples = 8
    End Enum

    <StructLayoutAttribute(LayoutKind.Explicit, CharSet:=CharSet.Unicode)> _
    Public Structure TWaveInInfo
        <FieldOffset(0)> Public ManufacturerID As UInt32
        <FieldOffset(4)> Public ProductID As UInt32
        <FieldOffset(8)> Public DriverVersion As UInt32
        <FieldOffset(12)> Public Formats As UInt32
        <FieldOffset(16)> Public Channels As UInt32
        ''' <summary>
        ''' ProductName follows five UInt32 fields at offset 20, while in TWaveOutInfo the extra
        ''' Support field pushes it to 24.
        ''' </summary>
        <FieldOffset(20)> Public ProductName As String
    End Structure

    Public Enum TWaveInMapper As UInteger
        ''' <summary>
        ''' All 32 bits set is beyond the range of Integer, so the enum is declared As UInteger to
        ''' hold it.
        ''' </summary>
        WaveInWaveMapper = &HFFFFFFFFUI
    End Enum

    ''' <summary>
    ''' Each format is one bit, from 1 up to 2048, so a set of formats fits in one UInt32 and each
    ''' is tested with And; format_invalid, 0, is the empty set.
    ''' </summary>
    Public Enum TWaveOutFormat As UInteger
        format_invalid = 0
        format_11khz_8bit_mono = 1
        format_11khz_8bit_stereo = 2
        format_11khz_16bit_mono = 4
        format_11khz_16bit_stereo = 8
        format_22khz_8bit_mono = 16
        format_22khz_8bit_stereo = 32
        format_22khz_16bit_mono = 64
        format_22khz_16bit_stereo = 128
        format_44khz_8bit_mono = 256
        format_44khz_8bit_stereo = 512
        format_44khz_16bit_mono = 1024
        format_44khz_16bit_stereo = 2048
    End Enum

    ''' <summary>
    ''' Capability flags are single bits, 1 to 64, and combine the same way as the format bits.
    ''' </summary>
    Public Enum TWaveOutFunctionality As UInteger
        supportPitchControl = 1
        supportPlaybackRateControl = 2
        supportVolumeControl = 4
        supportSeparateLeftRightVolume = 8
        supportSync = 16
        supportSampleAccuratePosition = 32
        supportDirectSound = 64
    End Enum

    <StructLayoutAttribute(LayoutKind.Explicit, CharSet:=CharSet.Unicode)> _
    Public Structure TWaveOutInfo
        <FieldOffset(0)> Public ManufacturerID As UInt32
        <FieldOffset(4)> Public ProductID As UInt32
        <FieldOffset(8)> Public DriverVersion As UInt32
        <FieldOffset(12)> Public Formats As UInt32
        <FieldOffset(16)> Public Channels As UInt32
        <FieldOffset(20)> Public Support As UInt32
        <FieldOffset(24)> Public ProductName As String
    End Structure

    Public Enum TWaveOutMapper As UInteger
        WaveOutWaveMapper = &HFFFFFFFFUI
    End Enum


End Namespace
