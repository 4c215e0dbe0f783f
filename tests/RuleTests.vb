''' <summary>
''' The rules that the recording jobs rest on.
''' </summary>
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Public Sub AutomaticRecordingShorterThanTheMinimumLengthIsDeletedWithoutNote()
        StartVoiceActivated("10", "kurz")
        ' Recordings() must show exactly one entry within one second before the checks below run.
        Assert.True(WaitFor(Function() Recordings().Length = 1, 1))
        Assert.True(WaitFor(Function() Form.pnlInputSelect.Enabled, 5))
        ' Nothing may be left in the Aufnahmen folder, yet the note box keeps its text.
        Assert.Empty(Directory.GetFiles(Path.Combine(Folder, "Aufnahmen")))
        Assert.Equal("kurz", Form.txtNotizen.Text)
    End Sub

    <Fact>
    Public Sub ClosingTheWindowEndsAnAutomaticRecordingWithItsNoteAndStartsNoOther()
        StartVoiceActivated("0", "beim Schließen")
        Assert.True(WaitFor(Function() Recordings().Length = 1, 1))
        Pump(1.1)
        CloseForm()
        ' Single() fails if closing had started a second recording, and the one recording must
        ' still carry the note.
        Assert.Equal("beim Schließen", NoteOf(Recordings().Single()))
    End Sub

    <Fact>
    Public Sub RunOnTimeNeverStopsAManualRecordingEvenWhenTheInputWasLoud()
        Start()
        Form.txtVADNachlauf.Text = "1"
        Form.btnRecStart.PerformClick()
        Form.trkVAD.Value = 100
        Assert.True(WaitFor(Function() Form.btnVadActive.BackColor = Drawing.Color.Red, 1))
        ' Three seconds is well past the one-second txtVADNachlauf value, so a still-disabled
        ' panel shows the recording kept running.
        Pump(3)
        Assert.False(Form.pnlInputSelect.Enabled)
        Form.btnRecStart.PerformClick()
        Assert.True(Form.pnlInputSelect.Enabled)
        Assert.Single(Recordings())
    End Sub

    <Fact>
    Public Sub FormatChangeWhileRecordingAppliesFromTheNextRecording()
        Start()
        Form.btnRecStart.PerformClick()
        Pump(1.1)
        ' Ctrl+O is pressed mid-recording, so the first file must stay a loud .wav and only the
        ' next recording becomes .ogg.
        PressCtrl(Keys.O)
        Form.btnRecStart.PerformClick()
        Dim First As String = Recordings().Single()
        Assert.EndsWith(".wav", First)
        Assert.True(Peak(First) > 0.8)
        Assert.EndsWith(".ogg", Record(1.1))
    End Sub

End Class
