' Stand-in for libZPlay's ZPlay class (the Windows-only native library libzplay.dll) and for the
' sound card behind it, written for this program from its callers in Form1.vb. Files are read and
' written for real: WAV with NAudio.Core, Ogg Vorbis with NVorbis (read) and OggVorbisEncoder
' (write). The input device "wavein://src=mic;" or "src=line;" is the WAV file named by the
' environment variable WAVEIN_MIC or WAVEIN_LINE, heard as a live signal in real time: its clock
' starts when the program first opens that source, and after the file's end, or with no file
' named, the input is silence. Playback moves its position on in real time and makes no sound.
' No thread runs: each call catches the stream up with the clock.
Imports System.IO
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders
Imports NVorbis
Imports OggVorbisEncoder

Namespace libZPlay

    Public Class ZPlay

        ''' <summary>
        ''' One input source and the file that feeds it, shared by every stream that opens it.
        ''' Signals holds the file as mono samples, one array per sample rate asked for.
        ''' </summary>
        Private Class InputSource
            Public Path As String
            Public StartSec As Double
            Public Signals As New Dictionary(Of Integer, Single())
        End Class

        Private Shared ReadOnly Clock As Stopwatch = Stopwatch.StartNew()
        Private Shared ReadOnly Sources As New Dictionary(Of String, InputSource)

        Private ReadOnly Settings As New Dictionary(Of TSettingID, Integer)
        Private LastError As String = ""
        Private Callback As TCallbackFunc
        Private CallbackMessages As TCallbackMessage
        Private CallbackUserData As Integer
        Private VolumeLeft As Integer = 100
        Private VolumeRight As Integer = 100

        ' The open stream: an input or a file.
        Private IsOpen As Boolean
        Private Rate As Integer
        Private Channels As Integer
        Private Bits As Integer

        ' Input stream
        Private Input As InputSource
        Private Signal As Single()
        Private Capturing As Boolean
        Private CaptureStartSec As Double
        Private SourceOffset As Long
        Private Captured As Long
        Private WavWriter As WaveFileWriter
        Private OggFile As FileStream
        Private OggOut As OggStream
        Private OggState As ProcessingState

        ' File stream
        Private LengthMs As Long
        Private Playing As Boolean
        Private Paused As Boolean
        Private PositionMs As Double
        Private PlayStartSec As Double

        Private Const BufferMs As Integer = 100
        Private Const VUWindowMs As Integer = 50

        Private Shared Function NowSec() As Double
            Return Clock.Elapsed.TotalSeconds
        End Function

        Private Function Fail(ByVal Message As String) As Boolean
            LastError = Message
            Return False
        End Function

        Public Function GetError() As String
            Return LastError
        End Function

        Public Function SetSettings(ByVal SettingID As TSettingID, ByVal Value As Integer) As Integer
            Settings(SettingID) = Value
            Return 1
        End Function

        Private Function Setting(ByVal SettingID As TSettingID, ByVal DefaultValue As Integer) As Integer
            If Settings.ContainsKey(SettingID) Then Return Settings(SettingID)
            Return DefaultValue
        End Function

        Public Function SetCallbackFunc(ByVal CallbackFunc As TCallbackFunc, ByVal Messages As TCallbackMessage, ByVal UserData As Integer) As Boolean
            Callback = CallbackFunc
            CallbackMessages = Messages
            CallbackUserData = UserData
            Return True
        End Function

        ''' <summary>
        ''' Only stores the two levels. libZPlay's SetMasterVolume sets the volume of its sound
        ''' output.
        ''' </summary>
        Public Function SetMasterVolume(ByVal LeftVolume As Integer, ByVal RightVolume As Integer) As Boolean
            VolumeLeft = LeftVolume
            VolumeRight = RightVolume
            Return True
        End Function

        ''' <summary>
        ''' Opens "wavein://src=mic;..." or "src=line" as input, or a .wav or .ogg file told apart
        ''' by its first bytes.
        ''' </summary>
        Public Function OpenFile(ByVal FileName As String, ByVal Format As TStreamFormat) As Boolean
            ' The Format argument is ignored here, and only WAV and Ogg are told apart by the
            ' first four bytes. libZPlay reads the file in the format given, detects it only for
            ' sfAutodetect, and also reads other formats such as MP3 and FLAC.
            Close()
            If FileName.StartsWith("wavein://", StringComparison.OrdinalIgnoreCase) Then Return OpenInput(FileName)
            Try
                Using fs As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
                    Dim Magic(3) As Byte
                    If fs.Read(Magic, 0, 4) < 4 Then Return Fail("The file is empty or too short: " & FileName)
                    fs.Position = 0
                    Select Case Text.Encoding.ASCII.GetString(Magic)
                        Case "RIFF"
                            Using Reader As New WaveFileReader(fs)
                                Rate = Reader.WaveFormat.SampleRate
                                Channels = Reader.WaveFormat.Channels
                                LengthMs = CLng(Reader.TotalTime.TotalMilliseconds)
                            End Using
                        Case "OggS"
                            Using Reader As New VorbisReader(fs, False)
                                Rate = Reader.SampleRate
                                Channels = Reader.Channels
                                LengthMs = CLng(Reader.TotalTime.TotalMilliseconds)
                            End Using
                        Case Else
                            Return Fail("Unknown stream format: " & FileName)
                    End Select
                End Using
            Catch ex As Exception
                Return Fail(ex.Message)
            End Try
            PositionMs = 0
            IsOpen = True
            Return True
        End Function

        Private Function OpenInput(ByVal Url As String) As Boolean
            Dim Source As String = ""
            For Each Part As String In Url.Substring(9).Split(";"c)
                If Part.StartsWith("src=", StringComparison.OrdinalIgnoreCase) Then Source = Part.Substring(4).ToLowerInvariant()
            Next
            If Source <> "mic" And Source <> "line" Then Return Fail("Unknown input: " & Url)

            Dim Path As String = Environment.GetEnvironmentVariable("WAVEIN_" & Source.ToUpperInvariant())
            Dim Key As String = Source & "|" & Path
            SyncLock Sources
                If Not Sources.TryGetValue(Key, Input) Then
                    Input = New InputSource With {.Path = Path, .StartSec = NowSec()}
                    Sources(Key) = Input
                End If
            End SyncLock

            Rate = Setting(TSettingID.sidSamplerate, 44100)
            Channels = Setting(TSettingID.sidChannelNumber, 2)
            Bits = Setting(TSettingID.sidBitPerSample, 16)
            Try
                Signal = SignalAt(Input, Rate)
            Catch ex As Exception
                Input = Nothing
                Return Fail(ex.Message)
            End Try
            IsOpen = True
            Return True
        End Function

        ''' <summary>
        ''' The source's file as mono samples at the given rate, read once per rate.
        ''' </summary>
        Private Shared Function SignalAt(ByVal Source As InputSource, ByVal SampleRate As Integer) As Single()
            SyncLock Source
                Dim Samples As Single() = Nothing
                If Source.Signals.TryGetValue(SampleRate, Samples) Then Return Samples
                Dim All As New List(Of Single)
                If Not String.IsNullOrEmpty(Source.Path) Then
                    Using Reader As New WaveFileReader(Source.Path)
                        Dim Provider As ISampleProvider = Reader.ToSampleProvider()
                        If Provider.WaveFormat.Channels = 2 Then Provider = Provider.ToMono(0.5F, 0.5F)
                        If Provider.WaveFormat.SampleRate <> SampleRate Then Provider = New WdlResamplingSampleProvider(Provider, SampleRate)
                        Dim Buffer(SampleRate - 1) As Single
                        Dim Count As Integer = Provider.Read(Buffer, 0, Buffer.Length)
                        While Count > 0
                            All.AddRange(Buffer.Take(Count))
                            Count = Provider.Read(Buffer, 0, Buffer.Length)
                        End While
                    End Using
                End If
                Samples = All.ToArray()
                Source.Signals(SampleRate) = Samples
                Return Samples
            End SyncLock
        End Function

        ''' <summary>
        ''' Where the input's data goes: a .wav or .ogg file, or "nul:", the null device, which
        ''' drops it.
        ''' </summary>
        Public Function SetWaveOutFile(ByVal FileName As String, ByVal Format As TStreamFormat, ByVal fOutputToSoundcard As Boolean) As Boolean
            ' The fOutputToSoundcard argument is ignored, and only WAV and Ogg are written.
            ' libZPlay can also send the input to the sound card and encode other formats such as
            ' MP3 and FLAC.
            If Input Is Nothing Then Return Fail("No input is open.")
            If FileName.Equals("nul:", StringComparison.OrdinalIgnoreCase) Then Return True
            Try
                Select Case Format
                    Case TStreamFormat.sfWav
                        WavWriter = New WaveFileWriter(FileName, New WaveFormat(Rate, Bits, Channels))
                    Case TStreamFormat.sfOgg
                        Dim Info As VorbisInfo = VorbisInfo.InitVariableBitRate(Channels, Rate, 0.5F)
                        OggFile = New FileStream(FileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite Or FileShare.Delete)
                        OggOut = New OggStream(1)
                        OggOut.PacketIn(HeaderPacketBuilder.BuildInfoPacket(Info))
                        OggOut.PacketIn(HeaderPacketBuilder.BuildCommentsPacket(New Comments()))
                        OggOut.PacketIn(HeaderPacketBuilder.BuildBooksPacket(Info))
                        WriteOggPages(True)
                        OggState = ProcessingState.Create(Info)
                    Case Else
                        Return Fail("Unsupported output format: " & Format.ToString())
                End Select
            Catch ex As Exception
                Return Fail(ex.Message)
            End Try
            Return True
        End Function

        Public Function StartPlayback() As Boolean
            If Not IsOpen Then Return Fail("No stream is open.")
            If Input IsNot Nothing Then
                If Not Capturing Then
                    Capturing = True
                    CaptureStartSec = NowSec()
                    SourceOffset = CLng((CaptureStartSec - Input.StartSec) * Rate)
                    Captured = 0
                End If
            ElseIf Not Playing Then
                Playing = True
                Paused = False
                PlayStartSec = NowSec()
            End If
            Return True
        End Function

        Public Function PausePlayback() As Boolean
            Dim Position As Double = PlayPositionMs()
            If Not Playing Then Return False
            PositionMs = Position
            Playing = False
            Paused = True
            Return True
        End Function

        Public Function ResumePlayback() As Boolean
            If Not Paused Then Return False
            Return StartPlayback()
        End Function

        Public Function StopPlayback() As Boolean
            Playing = False
            Paused = False
            PositionMs = 0
            Return True
        End Function

        Public Function Seek(ByVal TimeFormat As TTimeFormat, ByRef Time As TStreamTime, ByVal MoveMethod As TSeekMethod) As Boolean
            If Not IsOpen Or Input IsNot Nothing Then Return Fail("No file is open.")
            ' Only milliseconds counted from the beginning are accepted here. libZPlay also takes
            ' seconds, samples or hours-minutes-seconds, and seeks from the end or from the
            ' current position.
            If TimeFormat <> TTimeFormat.tfMillisecond Or MoveMethod <> TSeekMethod.smFromBeginning Then Return Fail("Only milliseconds from the beginning are supported.")
            PositionMs = Math.Min(Time.ms, LengthMs)
            PlayStartSec = NowSec()
            Return True
        End Function

        ''' <summary>
        ''' Playback's position; at the end of the file playback stops and goes back to 0.
        ''' </summary>
        Private Function PlayPositionMs() As Double
            If Playing Then
                Dim Position As Double = PositionMs + (NowSec() - PlayStartSec) * 1000
                If Position < LengthMs Then Return Position
                StopPlayback()
            End If
            Return PositionMs
        End Function

        Public Sub GetStatus(ByRef Status As TStreamStatus)
            PlayPositionMs()
            Status.fPlay = Capturing Or Playing
            Status.fPause = Paused
        End Sub

        Public Sub GetPosition(ByRef Time As TStreamTime)
            If Input IsNot Nothing Then
                FillTime(CapturedMs(), Time)
            Else
                FillTime(CLng(Math.Floor(PlayPositionMs())), Time)
            End If
        End Sub

        Public Sub GetStreamInfo(ByRef Info As TStreamInfo)
            Info.SamplingRate = Rate
            Info.ChannelNumber = Channels
            If Input IsNot Nothing Then
                FillTime(CapturedMs(), Info.Length)
            Else
                FillTime(LengthMs, Info.Length)
            End If
        End Sub

        Private Function CapturedMs() As Long
            CatchUp()
            Return Captured * 1000 \ Rate
        End Function

        Private Sub FillTime(ByVal Ms As Long, ByRef Time As TStreamTime)
            Time.ms = CUInt(Ms)
            Time.sec = CUInt(Ms \ 1000)
            Time.samples = CUInt(Ms * Rate \ 1000)
            Time.hms.hour = CUInt(Ms \ 3600000)
            Time.hms.minute = CUInt(Ms \ 60000 Mod 60)
            Time.hms.second = CUInt(Ms \ 1000 Mod 60)
            Time.hms.millisecond = CUInt(Ms Mod 1000)
        End Sub

        ''' <summary>
        ''' Peak level, 0 to 100, of the newest 50 ms of the running input; mono gives the same
        ''' value on both sides.
        ''' </summary>
        Public Sub GetVUData(ByRef LeftLevel As Integer, ByRef RightLevel As Integer)
            LeftLevel = 0
            RightLevel = 0
            If Not Capturing Then Exit Sub
            CatchUp()
            Dim Last As Long = Math.Min(CLng((NowSec() - Input.StartSec) * Rate), Signal.LongLength)
            Dim Peak As Single = 0
            For i As Long = Math.Max(0, Last - Rate * VUWindowMs \ 1000) To Last - 1
                Peak = Math.Max(Peak, Math.Abs(Signal(i)))
            Next
            LeftLevel = Math.Min(100, CInt(Peak * 100))
            RightLevel = LeftLevel
        End Sub

        ''' <summary>
        ''' Takes what the input delivered since the last call, writes it out and reports each
        ''' buffer finished.
        ''' </summary>
        Private Sub CatchUp()
            If Not Capturing Then Exit Sub
            Dim Target As Long = CLng((NowSec() - CaptureStartSec) * Rate)
            Dim Count As Integer = CInt(Target - Captured)
            If Count <= 0 Then Exit Sub

            If WavWriter IsNot Nothing Or OggState IsNot Nothing Then
                Dim Samples(Count - 1) As Single
                For k As Integer = 0 To Count - 1
                    Dim Index As Long = SourceOffset + Captured + k
                    If Index < Signal.LongLength Then Samples(k) = Signal(Index)
                Next
                If WavWriter IsNot Nothing Then
                    WriteWav(Samples)
                Else
                    Dim Data(Channels - 1)() As Single
                    For c As Integer = 0 To Channels - 1
                        Data(c) = Samples
                    Next
                    OggState.WriteData(Data, Count, 0)
                    WriteOggPages(False)
                End If
            End If

            Dim BufferSamples As Long = Rate * BufferMs \ 1000
            Dim Buffers As Long = Target \ BufferSamples - Captured \ BufferSamples
            Captured = Target
            ' Buffer-done messages come only when some call catches up, so a gap between calls
            ' gives several in a row, each reporting one 100 ms buffer in bytes. libZPlay sends
            ' Async messages from its own thread as each buffer finishes.
            If Callback IsNot Nothing And (CallbackMessages And TCallbackMessage.MsgStreamBufferDoneAsync) <> 0 Then
                For b As Long = 1 To Buffers
                    Callback(0, CallbackUserData, TCallbackMessage.MsgStreamBufferDoneAsync, CUInt(BufferSamples * Channels * Bits \ 8), 0)
                Next
            End If
        End Sub

        Private Sub WriteWav(ByVal Samples As Single())
            If Bits = 8 Then
                Dim Data(Samples.Length * Channels - 1) As Byte
                For k As Integer = 0 To Samples.Length - 1
                    For c As Integer = 0 To Channels - 1
                        Data(k * Channels + c) = CByte(Math.Max(0, Math.Min(255, Math.Round(128 + Samples(k) * 127))))
                    Next
                Next
                WavWriter.Write(Data, 0, Data.Length)
            Else
                For Each Sample As Single In Samples
                    For c As Integer = 1 To Channels
                        WavWriter.WriteSample(Sample)
                    Next
                Next
            End If
            WavWriter.Flush()
        End Sub

        Private Sub WriteOggPages(ByVal Force As Boolean)
            Dim Packet As OggPacket = Nothing
            While OggState IsNot Nothing AndAlso Not OggOut.Finished AndAlso OggState.PacketOut(Packet)
                OggOut.PacketIn(Packet)
            End While
            Dim Page As OggPage = Nothing
            While OggOut.PageOut(Page, Force)
                OggFile.Write(Page.Header, 0, Page.Header.Length)
                OggFile.Write(Page.Body, 0, Page.Body.Length)
            End While
            OggFile.Flush()
        End Sub

        ''' <summary>
        ''' Ends the stream: an input writes what it captured until now and finishes its file; a
        ''' file is let go, so that it can be deleted.
        ''' </summary>
        Public Function Close() As Boolean
            CatchUp()
            If WavWriter IsNot Nothing Then WavWriter.Dispose()
            If OggState IsNot Nothing Then
                OggState.WriteEndOfStream()
                WriteOggPages(True)
                OggFile.Dispose()
            End If
            WavWriter = Nothing
            OggState = Nothing
            OggOut = Nothing
            OggFile = Nothing
            Input = Nothing
            Signal = Nothing
            Capturing = False
            Captured = 0
            Playing = False
            Paused = False
            PositionMs = 0
            IsOpen = False
            Return True
        End Function

    End Class

End Namespace
