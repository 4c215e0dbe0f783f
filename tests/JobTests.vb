Imports System.Drawing
Imports NAudio.Wave

''' <summary>
''' One test for each job of the program, through Form1 as the user works it.
''' </summary>
Public Class JobTests
    Inherits FormTest

    ''' <summary>
    ''' The settings are written and saved before Start, so the assertions check what the form loads
    ''' at start. The working folder is new and empty, so Aufnahmen must have been made by the form
    ''' and the list starts empty.
    ''' </summary>
    <Fact>
    Public Sub StartOpensWindowLoadsSettingsAndMakesFolder()
        Settings.Form1TopMost = True
        Settings.RbnLine = True
        Settings.RbnMic = False
        Settings.MasterVolume = 30
        Settings.RecFormat = "ogg"
        Settings.VADSlider = 150
        Settings.VADNachlauf = 7
        Settings.Mindestaufnahme = 3
        Settings.Save()
        Start()
        Assert.Equal("Kurzzeitdokumentation", Form.Text)
        Assert.True(Directory.Exists(Path.Combine(Folder, "Aufnahmen")))
        Assert.True(Form.TopMost)
        Assert.True(Form.rbnLine.Checked)
        Assert.Equal(30, Form.trkVolume.Value)
        Assert.Equal("Aufnahme (ogg)", Form.grpAufnahme.Text)
        Assert.Equal(150, Form.trkVAD.Value)
        Assert.Equal("7", Form.txtVADNachlauf.Text)
        Assert.Equal("3", Form.txtMinLen.Text)
        Assert.Empty(Form.lvwAufnahmen.Items)
    End Sub

    ''' <summary>
    ''' Mic gets the default input, a loud second and then silence. The minimum length is raised to
    ''' 50 so that the two-second manual recording falls well below it, yet that recording is still
    ''' expected to be kept.
    ''' </summary>
    <Fact>
    Public Sub RecordButtonRecordsWithNoteAndKeepsAShortManualRecordingAlsoWhenTheWindowCloses()
        Start()
        Form.txtMinLen.Text = "50"
        Form.btnRecStart.PerformClick()
        ' The stub counts the captured position from its real-time clock, so this waits about two
        ' seconds of wall time, polling every 20 ms for up to 3 s.
        Assert.True(WaitFor(Function() Form.lblStatus.Text = "00:00:02", 3))
        Assert.EndsWith("M", Form.lblStatus2.Text)
        Form.txtNotizen.Text = "Besprechung"
        Form.btnRecStart.PerformClick()

        ' Recordings leaves out the .txt notes, and Single fails unless exactly one file exists.
        ' So the second click must finish the file before returning, with no message pumping in
        ' between.
        Dim Recording As String = Recordings().Single()
        Assert.Matches("^\d{14}\.wav$", Path.GetFileName(Recording))
        Using Reader As New WaveFileReader(Recording)
            ' The stub writes WAV in the rate, bit depth and channel count read from SetSettings
            ' when the input opens, with defaults of 44100, 16 and 2. Expecting 8000 Hz, 8-bit
            ' mono means the form set all three before opening the input.
            Assert.Equal(New WaveFormat(8000, 8, 1), Reader.WaveFormat)
            ' The status first reads two seconds somewhere between 2.0 and 2.999 s, plus up to one
            ' polling step. The range allows for that.
            Assert.InRange(Reader.TotalTime.TotalSeconds, 2.0, 2.9)
        End Using
        Assert.Equal("Besprechung", NoteOf(Recording))
        Assert.Equal("", Form.txtNotizen.Text)
        Dim Item As ListViewItem = Form.lvwAufnahmen.Items.Cast(Of ListViewItem)().Single()
        Assert.Equal("00:00:02", Item.SubItems(1).Text)
        Assert.Equal("Besprechung", Item.SubItems(2).Text)

        ' A second recording is left running while CloseForm closes the window. Finding the note
        ' typed meanwhile beside it shows that closing ends and saves the running recording.
        Form.btnRecStart.PerformClick()
        Pump(1.1)
        Form.txtNotizen.Text = "beim Schließen"
        CloseForm()
        Dim Closed As String = Recordings().Single(Function(R) R <> Recording)
        Assert.Equal("beim Schließen", NoteOf(Closed))
    End Sub

    <Fact>
    Public Sub CtrlOAndCtrlWChooseTheFormat()
        Start()
        PressCtrl(Keys.O)
        Assert.Equal("Aufnahme (ogg)", Form.grpAufnahme.Text)
        ' A 1.3 s recording is expected to be listed as one whole second.
        Dim Recording As String = Record(1.3)
        Assert.EndsWith(".ogg", Recording)
        Assert.Equal("00:00:01", Form.lvwAufnahmen.Items(0).SubItems(1).Text)
        PressCtrl(Keys.W)
        Assert.Equal("Aufnahme (wav)", Form.grpAufnahme.Text)
        ' Ctrl+O is pressed again after Ctrl+W, so the saved "ogg" shows that the last choice
        ' before closing is what gets saved.
        PressCtrl(Keys.O)
        CloseForm()
        Assert.Equal("ogg", Settings.RecFormat)
    End Sub

    ''' <summary>
    ''' Line gets 30 s of tone and Mic 30 s of silence, the reverse of the defaults. The peak of
    ''' each recording then shows which input it came from.
    ''' </summary>
    <Fact>
    Public Sub InputChoosesWhatIsRecordedIsLockedWhileRecordingAndSaved()
        SetInput("WAVEIN_LINE", 30, 0)
        SetInput("WAVEIN_MIC", 0, 30)
        Start()
        PressCtrl(Keys.L)
        Assert.True(Form.rbnLine.Checked)
        Form.btnRecStart.PerformClick()
        Pump(1.1)
        ' The input choice is expected to be locked while recording and unlocked right after the
        ' stop click.
        Assert.False(Form.pnlInputSelect.Enabled)
        Form.btnRecStart.PerformClick()
        Assert.True(Form.pnlInputSelect.Enabled)
        ' The tone's amplitude is 0.9. It lasts 30 s from when the stub first opened this Line
        ' file, so the captured span lands inside it.
        Assert.True(Peak(Recordings().Single()) > 0.8)

        PressCtrl(Keys.M)
        Assert.True(Form.rbnMic.Checked)
        Dim FromMic As String = Record(1.1)
        ' Mic's file is silence throughout, and in the stub's 8-bit path 0 becomes byte 128, which
        ' reads back as 0.
        Assert.True(Peak(FromMic) < 0.01)
        CloseForm()
        Assert.True(Settings.RbnMic)
        Assert.False(Settings.RbnLine)
    End Sub

    <Fact>
    Public Sub LoudInputStartsARecordingThatStopsAfterTheRunOnTime()
        StartVoiceActivated("1", "automatisch")
        ' For this 0.9 tone, the stub's GetVUData reports at most 90. A bar value above 100
        ' therefore means the form maps the level onto a wider range.
        Assert.True(WaitFor(Function() Form.prbLeft.Value > 100, 1))
        Assert.Equal(Color.Red, Form.btnVadActive.BackColor)
        Assert.True(WaitFor(Function() Recordings().Length = 1, 1))
        Assert.False(Form.pnlInputSelect.Enabled)

        ' The 5 s limit covers the 1.5 s of tone plus the 1 s run-on time. The panel being enabled
        ' again marks the end of the recording.
        Assert.True(WaitFor(Function() Form.pnlInputSelect.Enabled, 5))
        Dim Recording As String = Recordings().Single()
        Using Reader As New WaveFileReader(Recording)
            ' The 1.8 to 3.2 s range brackets the 2.5 s of tone plus run-on, give or take the time
            ' the form needs to react at each end.
            Assert.InRange(Reader.TotalTime.TotalSeconds, 1.8, 3.2)
        End Using
        Assert.Equal("automatisch", NoteOf(Recording))
        Assert.Equal(0, Form.prbLeft.Value)

        ' A threshold of 200 is expected to stop the VU timer.
        Form.trkVAD.Value = 200
        Assert.False(Form.TimerVU.Enabled)
    End Sub

    ''' <summary>
    ''' Each pair gives the text typed and the value expected back. Text outside 1 to 100 is
    ''' expected to read as 0 and to be rewritten as "0" in the box.
    ''' </summary>
    <Fact>
    Public Sub RunOnTimeAndMinimumLengthTakeOneToHundred()
        Start()
        For Each Entry In {("1", 1), ("100", 100), ("42", 42), ("0", 0), ("101", 0), ("-3", 0), ("abc", 0), ("", 0)}
            Form.txtVADNachlauf.Text = Entry.Item1
            Form.txtMinLen.Text = Entry.Item1
            Assert.Equal(Entry.Item2, Form.VADNachLauf)
            Assert.Equal(Entry.Item2, Form.MindestAufnahme)
            If Entry.Item2 = 0 Then
                Assert.Equal("0", Form.txtVADNachlauf.Text)
                Assert.Equal("0", Form.txtMinLen.Text)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Four files are set up: one new, one 29 days old, one just over 30 days old, and an .ogg
    ''' holding plain text instead of sound.
    ''' </summary>
    <Fact>
    Public Sub ListShowsRecentRecordingsDeletesOldOnesAndLeavesOutBrokenOnes()
        MakeRecording("20261201100000", 2, "frisch")
        Dim Aging As String = MakeRecording("20261201110000", 3, "alt")
        Dim Old As String = MakeRecording("20261201120000", 1, "zu alt")
        Dim Broken As String = Path.Combine(Folder, "Aufnahmen", "20261201130000.ogg")
        File.WriteAllText(Broken, "kein Ton")
        ' The recording and its note both get the back-dated creation and write times.
        For Each Entry In {(Aging, -29.0), (Old, -30.01)}
            For Each F As String In {Entry.Item1, Path.ChangeExtension(Entry.Item1, ".txt")}
                File.SetCreationTime(F, Now.AddDays(Entry.Item2))
                File.SetLastWriteTime(F, Now.AddDays(Entry.Item2))
            Next
        Next
        Start()

        Dim Rows = Form.lvwAufnahmen.Items.Cast(Of ListViewItem)().ToDictionary(Function(I) Path.GetFileName(I.Tag.ToString()))
        ' Only the recordings within 30 days are expected in the list. The old one is expected to
        ' be deleted with its note, while the unreadable .ogg is left on disk but out of the list.
        Assert.Equal({"20261201100000.wav", "20261201110000.wav"}, Rows.Keys.OrderBy(Function(K) K))
        Dim Row As ListViewItem = Rows("20261201110000.wav")
        Assert.Equal(File.GetCreationTime(Aging).ToString("yyyy-MM-dd HH:mm:ss"), Row.Text)
        ' MakeRecording made this file three seconds long, so the length column is expected to
        ' read 00:00:03.
        Assert.Equal("00:00:03", Row.SubItems(1).Text)
        Assert.Equal("alt", Row.SubItems(2).Text)
        Assert.Equal("frisch", Rows("20261201100000.wav").SubItems(2).Text)
        Assert.False(File.Exists(Old))
        Assert.False(File.Exists(Path.ChangeExtension(Old, ".txt")))
        Assert.True(File.Exists(Broken))
    End Sub

    <Fact>
    Public Sub ClickShowsARecordingAndItsMultiLineNoteDoubleClickPlaysIt()
        Start()
        Dim Note As String = "Zeile 1" & vbCrLf & "Zeile 2"
        ' A 2.2 s recording gives a length that reads 00:00:02. The note has a line break to check
        ' that the multi-line text comes back whole.
        Dim Recording As String = Record(2.2, Note)
        Choose(Recording, "OnClick")
        Assert.Equal(File.GetCreationTime(Recording).ToString("dd.MM.yyyy HH:mm:ss") & "  [00:00:02]", Form.lblPlayStatus2.Text)
        Assert.Equal(Note, Form.txtPlayNotizen.Text)
        ' A single click is expected only to show the recording, leaving the player's timer
        ' stopped.
        Assert.False(Form.TimerPlayer.Enabled)

        Choose(Recording, "OnDoubleClick")
        ' The stub moves the play position on with its clock, so after a double click one second
        ' should show within 1.5 s.
        Assert.True(WaitFor(Function() Form.lblPlayStatus.Text = "00:00:01", 1.5))
    End Sub

    <Fact>
    Public Sub PlayPauseResumeSeekAndStop()
        Dim Recording As String = MakeRecording("20261201100000", 10, "")
        Start()
        Choose(Recording, "OnClick")
        Form.btnPlayStart.PerformClick()
        Assert.True(WaitFor(Function() Form.lblPlayStatus.Text = "00:00:01", 1.5))
        Assert.Equal(File.GetCreationTime(Recording).AddSeconds(1).ToString("dd.MM.yyyy HH:mm:ss"), Form.lblPlayStatus2.Text)
        ' About 1 s into the 10 s file, the position slider is expected to sit between 10 and 15.
        Assert.InRange(Form.trkPos.Value, 10, 15)

        Form.btnPlayPause.PerformClick()
        ' While paused, the stub keeps the position that PausePlayback stored, so the label must
        ' not move during 1.2 s.
        Pump(1.2)
        Assert.Equal("00:00:01", Form.lblPlayStatus.Text)
        Form.btnPlayPause.PerformClick()
        Assert.True(WaitFor(Function() Form.lblPlayStatus.Text = "00:00:02", 1.5))

        Dim Mouse As New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)
        ' Mouse down, a new value and mouse up are raised as a drag would raise them. The expected
        ' 00:00:06 means a slider value of 60 on the 10 s file seeks to 6 s through the stub's
        ' Seek.
        Raise(Form.trkPos, "OnMouseDown", Mouse)
        Form.trkPos.Value = 60
        Raise(Form.trkPos, "OnMouseUp", Mouse)
        Assert.True(WaitFor(Function() Form.lblPlayStatus.Text = "00:00:06", 1))

        Form.btnPlayStop.PerformClick()
        Pump(0.3)
        Assert.Equal("00:00:00", Form.lblPlayStatus.Text)
        Assert.Equal(0, Form.trkPos.Value)
    End Sub

    <Fact>
    Public Sub VolumeSliderSetsThePlayersVolumeAndIsSaved()
        Start()
        Form.trkVolume.Value = 40
        ' Both fields are private and are read by reflection. In the stub, only SetMasterVolume
        ' writes VolumeLeft, so 40 there shows the slider reached the player.
        Dim Player As Object = GetType(Form1).GetField("Player", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Form)
        Assert.Equal(40, Player.GetType().GetField("VolumeLeft", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(Player))
        CloseForm()
        Assert.Equal(40, Settings.MasterVolume)
    End Sub

    <Fact>
    Public Sub DeleteAsksThenDeletesRecordingAndNote()
        Dim Recording As String = MakeRecording("20261201100000", 1, "weg")
        Start()
        Choose(Recording, "OnClick")
        ClickDeleteAnswering(DialogResult.No)
        Assert.True(File.Exists(Recording))

        ClickDeleteAnswering(DialogResult.Yes)
        Assert.False(File.Exists(Recording))
        Assert.False(File.Exists(Path.ChangeExtension(Recording, ".txt")))
        Assert.Equal("", Form.PlayFile)
        Assert.Equal("Keine Aufnahme ausgewählt", Form.lblPlayStatus2.Text)
        Assert.Empty(Form.lvwAufnahmen.Items)
    End Sub

    ''' <summary>
    ''' PerformClick on the delete button blocks while the question is shown modally. The answer
    ''' therefore comes from a Windows Forms timer, whose ticks still run in the dialog's message
    ''' loop. It clicks the button whose text is the DialogResult's name, such as Yes or No, and
    ''' stops first so that it clicks only once. Answered shows that the question appeared.
    ''' </summary>
    Private Sub ClickDeleteAnswering(ByVal Answer As DialogResult)
        Dim Answered As Boolean = False
        Dim Timer As New Timer With {.Interval = 100}
        AddHandler Timer.Tick,
            Sub()
                For Each Question As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Question.Text = "Aufzeichnung Löschen" Then
                        Timer.Stop()
                        Answered = True
                        Question.Controls.OfType(Of Button)().First(Function(B) B.Text = Answer.ToString()).PerformClick()
                    End If
                Next
            End Sub
        Timer.Start()
        Form.btnDelete.PerformClick()
        Timer.Dispose()
        Assert.True(Answered)
    End Sub

    ''' <summary>
    ''' The button is expected to set TopMost, change its picture, and have the setting saved on
    ''' close.
    ''' </summary>
    <Fact>
    Public Sub OnTopButtonTogglesItsPictureFollowsAndIsSaved()
        Start()
        Dim Picture As Image = Form.btnOnTop.Image
        Form.btnOnTop.PerformClick()
        Assert.True(Form.TopMost)
        Assert.NotSame(Picture, Form.btnOnTop.Image)
        CloseForm()
        Assert.True(Settings.Form1TopMost)
    End Sub

    ''' <summary>
    ''' The upgrade flag is set before the first start and is expected to be cleared by it, and to
    ''' stay cleared after the next close and start. The size, position, input and box values are
    ''' expected to survive that same close and start.
    ''' </summary>
    <Fact>
    Public Sub SettingsAreSavedOnCloseAndLoadedAtNextStartAfterTheUpgrade()
        Settings.CallSettingsUpgrade = True
        Settings.Save()
        Start()
        Assert.False(Settings.CallSettingsUpgrade)
        PressCtrl(Keys.L)
        Form.Size = New Size(320, 640)
        Form.Location = New Point(15, 25)
        Form.trkVAD.Value = 180
        Form.txtVADNachlauf.Text = "9"
        Form.txtMinLen.Text = "4"
        CloseForm()

        Start()
        Assert.Equal(New Size(320, 640), Form.Size)
        Assert.Equal(New Point(15, 25), Form.Location)
        Assert.True(Form.rbnLine.Checked)
        Assert.Equal(180, Form.trkVAD.Value)
        Assert.Equal("9", Form.txtVADNachlauf.Text)
        Assert.Equal("4", Form.txtMinLen.Text)
        Assert.False(Settings.CallSettingsUpgrade)
    End Sub

End Class
