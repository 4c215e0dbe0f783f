Imports System.Reflection
Imports System.Threading
Imports NAudio.Wave

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs Form1 as the program does, in a new working folder, with the inputs fed from WAV files
''' that the test writes: by default a loud second then silence on Mic, silence on Line.
''' </summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly OldFolder As String = Environment.CurrentDirectory
    Protected Form As Form1

    Friend Shared ReadOnly Property Settings As Global.SimpleSoundRecorder.My.MySettings
        Get
            Return Global.SimpleSoundRecorder.My.MySettings.Default
        End Get
    End Property

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Environment.CurrentDirectory = Folder
        SetInput("WAVEIN_MIC", 1, 30)
        SetInput("WAVEIN_LINE", 0, 30)
        For Each Setting As Configuration.SettingsProperty In Settings.Properties
            Settings(Setting.Name) = ComponentModel.TypeDescriptor.GetConverter(Setting.PropertyType).ConvertFromInvariantString(CStr(Setting.DefaultValue))
        Next
        Settings.CallSettingsUpgrade = False
        Settings.Save()
    End Sub

    Protected Sub SetInput(ByVal Variable As String, ByVal LoudSeconds As Double, ByVal QuietSeconds As Double)
        Environment.SetEnvironmentVariable(Variable, MakeWav(Path.Combine(Folder, Path.GetRandomFileName() & ".wav"), LoudSeconds, QuietSeconds))
    End Sub

    ''' <summary>
    ''' Writes an 8000 Hz WAV: a loud 440 Hz tone, then silence.
    ''' </summary>
    Protected Shared Function MakeWav(ByVal FileName As String, ByVal LoudSeconds As Double, ByVal QuietSeconds As Double) As String
        Using Writer As New WaveFileWriter(FileName, New WaveFormat(8000, 16, 1))
            For i As Integer = 0 To CInt((LoudSeconds + QuietSeconds) * 8000) - 1
                Writer.WriteSample(If(i < LoudSeconds * 8000, CSng(0.9 * Math.Sin(i * 2 * Math.PI * 440 / 8000)), 0F))
            Next
        End Using
        Return FileName
    End Function

    ''' <summary>
    ''' A recording and its note in Aufnahmen, made before the form starts.
    ''' </summary>
    Protected Function MakeRecording(ByVal Name As String, ByVal Seconds As Double, ByVal Note As String) As String
        Directory.CreateDirectory(Path.Combine(Folder, "Aufnahmen"))
        File.WriteAllText(Path.Combine(Folder, "Aufnahmen", Name & ".txt"), Note & vbCrLf)
        Return MakeWav(Path.Combine(Folder, "Aufnahmen", Name & ".wav"), Seconds, 0)
    End Function

    Protected Shared Function Peak(ByVal Recording As String) As Single
        Using Reader As New WaveFileReader(Recording)
            Dim Samples(CInt(Reader.SampleCount) - 1) As Single
            Reader.ToSampleProvider().Read(Samples, 0, Samples.Length)
            Return Samples.Max(Function(S) Math.Abs(S))
        End Using
    End Function

    Protected Sub Start()
        Form = New Form1()
        Form.Show()
        Pump(0.2)
    End Sub

    ''' <summary>
    ''' Starts with 1.5 s of loud input on Mic, then turns voice activation on with a run-on time
    ''' of 1 s.
    ''' </summary>
    Protected Sub StartVoiceActivated(ByVal MinimumLength As String, ByVal Note As String)
        SetInput("WAVEIN_MIC", 1.5, 30)
        Start()
        Form.txtVADNachlauf.Text = "1"
        Form.txtMinLen.Text = MinimumLength
        Form.txtNotizen.Text = Note
        Form.trkVAD.Value = 100
    End Sub

    Protected Sub Pump(ByVal Seconds As Double)
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do
            Application.DoEvents()
            Thread.Sleep(10)
        Loop While Now < Until
    End Sub

    Protected Function WaitFor(ByVal Condition As Func(Of Boolean), ByVal Seconds As Double) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        While Not Condition() And Now < Until
            Pump(0.02)
        End While
        Return Condition()
    End Function

    ''' <summary>
    ''' Clicks the record button, lets it run, types the note and clicks again; returns the new
    ''' recording's path.
    ''' </summary>
    Protected Function Record(ByVal Seconds As Double, Optional ByVal Note As String = "") As String
        Dim Before As String() = Recordings()
        Form.btnRecStart.PerformClick()
        Pump(Seconds)
        Form.txtNotizen.Text = Note
        Form.btnRecStart.PerformClick()
        Pump(0.1)
        Return Recordings().Except(Before).Single()
    End Function

    Protected Function Recordings() As String()
        Return Directory.GetFiles(Path.Combine(Folder, "Aufnahmen")).Where(Function(F) Not F.EndsWith(".txt")).ToArray()
    End Function

    Protected Shared Function NoteOf(ByVal Recording As String) As String
        Return File.ReadAllText(Path.ChangeExtension(Recording, ".txt")).TrimEnd()
    End Function

    Protected Sub PressCtrl(ByVal Key As Keys)
        Raise(Form, "OnKeyDown", New KeyEventArgs(Keys.Control Or Key))
    End Sub

    Protected Shared Sub Raise(ByVal Target As Control, ByVal Method As String, ByVal Args As EventArgs)
        GetType(Control).GetMethod(Method, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Target, New Object() {Args})
    End Sub

    Protected Sub Choose(ByVal Recording As String, ByVal Method As String)
        Dim Item As ListViewItem = Form.lvwAufnahmen.Items.Cast(Of ListViewItem)().Single(Function(I) Path.GetFileName(I.Tag.ToString()) = Path.GetFileName(Recording))
        Item.Selected = True
        Raise(Form.lvwAufnahmen, Method, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Closes the form as the user would, so that the settings are saved, and reads them back.
    ''' </summary>
    Protected Sub CloseForm()
        Form.Close()
        Form.Dispose()
        Form = Nothing
        Settings.Reload()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Form IsNot Nothing Then CloseForm()
        Environment.CurrentDirectory = OldFolder
        Directory.Delete(Folder, True)
    End Sub

End Class
