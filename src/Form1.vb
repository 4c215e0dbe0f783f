' Records sound from the microphone or line input through libZPlay into time-stamped wav or ogg
' files, keeps a notes text file with the same base name beside each recording, and plays
' recordings back from a list. Four ZPlay objects share the work: Recorder writes the recording to
' disk, RecorderVAD captures to the null device only so TimerVU can read levels and start or stop
' recordings by voice, Player plays the selected file, and TempPlayer opens files only to read
' their length for the list. A recording starts through RecStart or btnRecStart_Click and ends
' through RecStop or a second button click, which also write the notes and call UpdateListView.
' RecIsManual and VADAktiviert are shared by the button, the VU timer and RecStop, and they decide
' whether silence may end a recording.
Imports System.IO
Imports SimpleSoundRecorder.libZPlay
Imports System.Text

Public Class Form1


    Private Recorder As ZPlay
    Private Player As ZPlay
    Private TempPlayer As ZPlay
    Private RecorderVAD As ZPlay             'VAD Recorder

    ''' <summary>
    ''' These delegates are held in fields, so they stay referenced for as long as the form holds
    ''' them, not just during the SetCallbackFunc call.
    ''' </summary>
    Private RecCallbackFunc As TCallbackFunc
    Private VADCallbackFunc As TCallbackFunc

    ''' <summary>
    ''' True from MouseDown to MouseUp on trkPos. While it is set, TimerPlayer does not move the
    ''' slider and ValueChanged seeks as the user drags.
    ''' </summary>
    Private TrkPosMoving As Boolean = False

    Public AufnahmeDir As String = "Aufnahmen\"
    ''' <summary>
    ''' Full path of the current or last recording. Its last four characters (".wav" or ".ogg") are
    ''' cut off to build the matching notes file name with ".txt".
    ''' </summary>
    Public RecFile As String = ""
    Public PlayFile As String = ""
    Public PlayFileDate As DateTime = Now
    Public RecFormat As String = "wav"
    Public RecStartTime As DateTime
    ''' <summary>
    ''' When true, TimerVU never stops the recording; only the button or closing the form ends it.
    ''' </summary>
    Public RecIsManual As Boolean = False
    Public VADNachLauf As Integer = 5   'Nachlaufzeit die auf eine Aufnahme kommt in Sekunden
    ''' <summary>
    ''' Refreshed on every RecStart call, so each loud VU tick pushes back the moment when silence
    ''' may stop a voice-started recording.
    ''' </summary>
    Public VADAktiviert As DateTime     'Aktivierungszeit
    ''' <summary>
    ''' Minimum length in whole seconds. RecStop deletes any shorter recording instead of writing
    ''' its notes, and 0 keeps every recording.
    ''' </summary>
    Public MindestAufnahme As Integer = 1


    ''' <summary>
    ''' Registered in Form1_Load for MsgStreamBufferDoneAsync on Recorder. The body is empty, so it
    ''' returns 0.
    ''' </summary>
    Public Function MyRecCallbackFunc(ByVal objptr As UInteger, ByVal user_data As Integer, ByVal msg As TCallbackMessage, ByVal param1 As UInteger, ByVal param2 As UInteger) As Integer

    End Function

    Public Function MyVADCallbackFunc(ByVal objptr As UInteger, ByVal user_data As Integer, ByVal msg As TCallbackMessage, ByVal param1 As UInteger, ByVal param2 As UInteger) As Integer

    End Function

    ''' <summary>
    ''' Height and width are stored only in the Normal state, so the size of a maximized window
    ''' never replaces the normal size that is restored later.
    ''' </summary>
    Private Sub SettingsSave()
        My.Settings.Form1Window = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.Form1Height = Me.Height
            My.Settings.Form1Width = Me.Width
        End If
        ' On Windows a minimized window lies off-screen, so the location it is restored to is stored.
        My.Settings.Form1LastPosition = If(Me.WindowState = FormWindowState.Minimized, Me.RestoreBounds.Location, Me.Location)
        My.Settings.MasterVolume = trkVolume.Value
        My.Settings.Form1TopMost = Me.TopMost

        My.Settings.RecFormat = RecFormat
        My.Settings.RbnLine = rbnLine.Checked
        My.Settings.RbnMic = rbnMic.Checked
        My.Settings.VADNachlauf = VADNachLauf
        My.Settings.VADSlider = trkVAD.Value
        My.Settings.Mindestaufnahme = MindestAufnahme


        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' The assignments below raise control events: rbnLine, trkVAD and trkVolume handlers run and
    ''' may start the VAD recorder. Form1_Load therefore creates the ZPlay objects before calling
    ''' this.
    ''' </summary>
    Public Sub SettingsLoad()
        Me.Height = My.Settings.Form1Height
        Me.Width = My.Settings.Form1Width
        Me.WindowState = My.Settings.Form1Window
        ' An X of -1 marks that no position has been stored yet. The window keeps its current
        ' location, and that location is written back to the settings.
        If My.Settings.Form1LastPosition.X = -1 Then
            My.Settings.Form1LastPosition = Me.Location
        Else
            Me.Location = My.Settings.Form1LastPosition
        End If

        rbnLine.Checked = My.Settings.RbnLine
        rbnMic.Checked = My.Settings.RbnMic

        trkVolume.Value = My.Settings.MasterVolume

        RecFormat = My.Settings.RecFormat
        Me.TopMost = My.Settings.Form1TopMost

        VADNachLauf = My.Settings.VADNachlauf
        txtVADNachlauf.Text = VADNachLauf.ToString

        trkVAD.Value = My.Settings.VADSlider

        MindestAufnahme = My.Settings.Mindestaufnahme
        txtMinLen.Text = MindestAufnahme.ToString


        If Me.TopMost Then
            btnOnTop.Image = My.Resources.unlock48
        Else
            btnOnTop.Image = My.Resources.lock48
        End If

    End Sub


    ''' <summary>
    ''' The order matters: the ZPlay objects must exist before SettingsLoad, whose control
    ''' assignments call into them, and AufnahmeDir must exist before UpdateListView reads it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        RecCallbackFunc = AddressOf MyRecCallbackFunc
        VADCallbackFunc = AddressOf MyVADCallbackFunc

        Recorder = New ZPlay()
        Recorder.SetCallbackFunc(RecCallbackFunc, TCallbackMessage.MsgStreamBufferDoneAsync, 0)

        Player = New ZPlay()
        TempPlayer = New ZPlay()

        RecorderVAD = New ZPlay
        RecorderVAD.SetCallbackFunc(VADCallbackFunc, TCallbackMessage.MsgStreamBufferDoneAsync, 0)

        If My.Settings.CallSettingsUpgrade Then             'wenn vorher die Version geändert wurde und eine Settings Migration notwendig ist
            My.Settings.Upgrade()
            My.Settings.CallSettingsUpgrade = False
        End If

        SettingsLoad()

        ' Paths are built by concatenation, so the trailing separator is required. A relative
        ' folder resolves against the current working directory.
        If Not AufnahmeDir.EndsWith("\") Then
            AufnahmeDir = AufnahmeDir & "\"
        End If
        AufnahmeDir = AufnahmeDir.Replace("\"c, Path.DirectorySeparatorChar)    'Mono unter Linux kennt nur "/"

        If Not (My.Computer.FileSystem.DirectoryExists(AufnahmeDir)) Then
            My.Computer.FileSystem.CreateDirectory(AufnahmeDir)
        End If

        If PlayFile = "" Then
            trkPos.Enabled = False
        End If

        grpAufnahme.Text = "Aufnahme (" & RecFormat & ")"

        pnlInputSelect.BackColor = Color.FromArgb(0, 224, 224, 224)         'macht den versteckten Hintergrund nicht sichtbar und ermöglicht die Kontrollselektion der Panelkontrolle, da wärend des Enabled = False eine weiße Fläche angezeigt wird
        rbnLine.BackColor = Color.FromArgb(0, 224, 224, 224)
        rbnMic.BackColor = Color.FromArgb(0, 224, 224, 224)

        UpdateListView()

        ' A slider value of 200 means voice activation is off, matching trkVAD_ValueChanged.
        ' StartRecorderVAD closes and reopens the capture, so it does no harm if SettingsLoad
        ' already started it.
        If trkVAD.Value < 200 Then
            StartRecorderVAD()
        End If

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SettingsSave()
        ' Voice activation stops first, so that no new recording starts; a running one is ended as
        ' its own stop would end it, so its file and note are written.
        StopRecorderVAD()
        If RecIsManual Then
            Dim Status As New TStreamStatus
            Recorder.GetStatus(Status)
            If Status.fPlay Then btnRecStart_Click(sender, e)
        Else
            RecStop()
        End If
    End Sub

    ''' <summary>
    ''' KeyCode L, M, O and W with Ctrl; KeyValue would not do, since under Mono it also carries
    ''' the Ctrl bit. KeyPreview on the form lets them arrive while a child control has focus. A
    ''' format change applies from the next recording, since RecFormat is read only at start.
    ''' </summary>
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.Control Then
            'Control-L Line select <-
            If e.KeyCode = Keys.L Then
                rbnLine.Checked = True
                e.Handled = True
            End If

            'Control-M Mic Select 
            If e.KeyCode = Keys.M Then
                rbnMic.Checked = True
                e.Handled = True
            End If

            'OGG
            If e.KeyCode = Keys.O Then
                RecFormat = "ogg"
                grpAufnahme.Text = "Aufnahme (" & RecFormat & ")"
                e.Handled = True
            End If

            'WAV
            If e.KeyCode = Keys.W Then
                RecFormat = "wav"
                grpAufnahme.Text = "Aufnahme (" & RecFormat & ")"
                e.Handled = True
            End If


        End If
    End Sub

    ''' <summary>
    ''' Toggles the recording. If Recorder is playing, it stops and writes the notes without the
    ''' minimum-length check that RecStop applies. Otherwise it starts a manual recording that
    ''' silence cannot end.
    ''' </summary>
    Private Sub btnRecStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecStart.Click

        Dim Status As New TStreamStatus
        Recorder.GetStatus(Status)


        ' This is set even on the stop path, so RecIsManual stays true until voice activation
        ' starts a new recording.
        RecIsManual = True

        If Status.fPlay Then
            'Aufnahme stoppen
            Recorder.Close()
            TimerRecorder.Enabled = False
            btnRecStart.Image = My.Resources.button_red_rec48

            Dim RecNotizenFilename As String
            RecNotizenFilename = RecFile.Substring(0, Len(RecFile) - 4)

            SchreibeNotizen(RecNotizenFilename & ".txt", txtNotizen.Text)
            txtNotizen.Text = ""

            lblStatus.Text = "Bereit"
            lblStatus2.Text = ""


            pnlInputSelect.Enabled = True


            UpdateListView()

            Exit Sub

        End If

        Dim RecInputStr As String = "wavein://src=mic;volume=100;"
        If rbnLine.Checked Then
            RecInputStr = "wavein://src=line;volume=100;"
        End If

        ' The name has second resolution, e.g. AufnahmeDir & "20240101120000.wav" in format terms:
        ' 14 digits plus the extension, so two starts within one second produce the same path.
        Dim RecOutFile As String = AufnahmeDir & Now.ToString("yyyyMMddHHmmss") & "." & RecFormat

        Recorder.Close()

        ' Recording is fixed at 8000 Hz, 8 bit, mono. These settings must be applied after Close
        ' and before OpenFile.
        Recorder.SetSettings(TSettingID.sidSamplerate, 8000)
        Recorder.SetSettings(TSettingID.sidBitPerSample, 8)
        Recorder.SetSettings(TSettingID.sidChannelNumber, 1)
        Recorder.SetSettings(TSettingID.sidBigEndian, 0)



        ' If the capture device cannot be opened, RecFile, the timer and the UI stay unchanged and
        ' only the library's error text is shown.
        If Not Recorder.OpenFile(RecInputStr, TStreamFormat.sfAutodetect) Then
            MessageBox.Show(Recorder.GetError, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        RecFile = RecOutFile

        Dim StreamForm As TStreamFormat

        If RecFormat = "ogg" Then
            StreamForm = TStreamFormat.sfOgg
        Else
            StreamForm = TStreamFormat.sfWav
        End If

        ' The output file is attached after the input is opened and before StartPlayback, which
        ' begins writing it.
        Recorder.SetWaveOutFile(RecOutFile, StreamForm, False)

        TimerRecorder.Enabled = True

        Recorder.StartPlayback()

        RecStartTime = Now

        VADAktiviert = Now.AddDays(1)       'einen Tag hinzurechnen, damit das nicht als VADLaufzeit gerechnet wird

        btnRecStart.Image = My.Resources.button_black_stop48

        pnlInputSelect.Enabled = False

        lblStatus.Text = "00:00:00"

    End Sub

    ''' <summary>
    ''' Voice-activated start, called by TimerVU on every tick above the threshold. VADAktiviert is
    ''' refreshed before the running check, so a recording that is already running gets its hold
    ''' time extended, while RecIsManual stays unchanged.
    ''' </summary>
    Private Sub RecStart(Optional ByVal IsManual As Boolean = True)

        Dim Status As New TStreamStatus
        Recorder.GetStatus(Status)


        VADAktiviert = Now
        If Status.fPlay Then         'ist eine Aufnahme schon am Laufen

            Exit Sub
        End If

        RecIsManual = IsManual

        Dim RecInputStr As String = "wavein://src=mic;volume=100;"
        If rbnLine.Checked Then
            RecInputStr = "wavein://src=line;volume=100;"
        End If

        Dim RecOutFile As String = AufnahmeDir & Now.ToString("yyyyMMddHHmmss") & "." & RecFormat

        Recorder.Close()

        Recorder.SetSettings(TSettingID.sidSamplerate, 8000)
        Recorder.SetSettings(TSettingID.sidBitPerSample, 8)
        Recorder.SetSettings(TSettingID.sidChannelNumber, 1)
        Recorder.SetSettings(TSettingID.sidBigEndian, 0)


        If Not Recorder.OpenFile(RecInputStr, TStreamFormat.sfAutodetect) Then
            MessageBox.Show(Recorder.GetError, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        RecFile = RecOutFile

        Dim StreamForm As TStreamFormat

        If RecFormat = "ogg" Then
            StreamForm = TStreamFormat.sfOgg
        Else
            StreamForm = TStreamFormat.sfWav
        End If

        Recorder.SetWaveOutFile(RecOutFile, StreamForm, False)

        TimerRecorder.Enabled = True

        Recorder.StartPlayback()

        RecStartTime = Now

        btnRecStart.Image = My.Resources.button_black_stop48

        pnlInputSelect.Enabled = False

        lblStatus.Text = "00:00:00"


    End Sub

    ''' <summary>
    ''' Ends a running recording; if Recorder is not playing, it does nothing. TimerVU calls it
    ''' repeatedly during silence, so this early exit is the common case.
    ''' </summary>
    Private Sub RecStop()
        Dim Status As New TStreamStatus
        Recorder.GetStatus(Status)

        My.Application.DoEvents()

        If Status.fPlay Then


            ' The position must be read before Close ends the stream. It is the recorded length
            ' used for the minimum check.
            Dim CapStreamTime As New TStreamTime      '---only capture last stream's time
            Recorder.GetPosition(CapStreamTime)

            Recorder.Close()

            TimerRecorder.Enabled = False
            btnRecStart.Image = My.Resources.button_red_rec48

            Dim RecNotizenFilename As String
            RecNotizenFilename = RecFile.Substring(0, Len(RecFile) - 4)

            ' sec is in whole seconds. With MindestAufnahme = 1, a 0.8 s recording reads as 0 and
            ' is deleted. The text in txtNotizen is then kept for the next recording.
            If CapStreamTime.sec < MindestAufnahme Then
                'aufnahmedauer zu gering, keine Notizen schreiben sondern löschen
                Try
                    If My.Computer.FileSystem.FileExists(RecFile) Then
                        My.Computer.FileSystem.DeleteFile(RecFile)
                    End If
                Catch ex As Exception

                End Try
            Else

                'Mindestaufnahme erfüllt
                SchreibeNotizen(RecNotizenFilename & ".txt", txtNotizen.Text)
                txtNotizen.Text = ""
            End If

            lblStatus.Text = "Bereit"
            lblStatus2.Text = ""


            pnlInputSelect.Enabled = True


            UpdateListView()

        End If

    End Sub

    ''' <summary>
    ''' Shows the elapsed time on every tick and the file size in MiB (bytes / 1048576) at a reduced
    ''' rate. On any error, such as the file not existing yet, the labels show the error state
    ''' instead.
    ''' </summary>
    Private Sub TimerRecorder_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRecorder.Tick
        Try
            Dim StreamTime As New TStreamTime
            Recorder.GetPosition(StreamTime)

            Dim Info As New TStreamInfo()
            Recorder.GetStreamInfo(Info)

            Dim Status As New TStreamStatus()
            Recorder.GetStatus(Status)

            lblStatus.Text = Format(StreamTime.hms.hour, "00") & ":" & Format(StreamTime.hms.minute, "00") & ":" & Format(StreamTime.hms.second, "00")
            ' In the first 10 seconds, the size updates on the one tick per second whose
            ' millisecond part is below the timer interval.
            If StreamTime.sec < 10 Then
                If StreamTime.hms.millisecond < TimerRecorder.Interval Then
                    Dim FileLen As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(RecFile)
                    lblStatus2.Text = Format(FileLen.Length / 1048576, "0.00") & "M"
                    FileLen = Nothing
                End If
            End If

            ' Between 10 and 60 seconds it updates every 5 seconds; otherwise at hms.second 0, 20
            ' and 40. At exactly 10 s, the Else branch applies.
            If StreamTime.sec > 10 And StreamTime.sec < 60 Then
                If StreamTime.hms.second Mod 5 = 0 Then
                    If StreamTime.hms.millisecond < TimerRecorder.Interval Then
                        Dim FileLen As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(RecFile)
                        lblStatus2.Text = Format(FileLen.Length / 1048576, "0.00") & "M"
                        FileLen = Nothing
                    End If
                End If

            Else
                If StreamTime.hms.second Mod 20 = 0 Then
                    If StreamTime.hms.millisecond < TimerRecorder.Interval Then
                        Dim FileLen As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(RecFile)
                        lblStatus2.Text = Format(FileLen.Length / 1048576, "0.00") & "M"
                        FileLen = Nothing
                    End If
                End If

            End If
        Catch ex As Exception
            lblStatus.Text = "00:00:00"
            lblStatus2.Text = "Fehler!"

        End Try


    End Sub


    ''' <summary>
    ''' Overwrites the file using the system default ANSI encoding. WriteLine adds a trailing line
    ''' break, so even empty notes create a file. Write errors are ignored.
    ''' </summary>
    Sub SchreibeNotizen(ByVal Filename As String, ByVal T As String)
        Try
            Dim NotizFile As New StreamWriter(Filename, False, Encoding.Default)
            NotizFile.WriteLine(T)
            NotizFile.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads all lines and joins them with CRLF, then drops the final CRLF. The text "a\r\nb",
    ''' saved as "a\r\nb\r\n", comes back as "a\r\nb". A missing file or a read error returns "".
    ''' </summary>
    Function LeseNotizen(ByVal Filename As String) As String
        Dim CurLine As String = ""
        Dim Rueckgabe As String = ""
        Try

            If My.Computer.FileSystem.FileExists(Filename) Then
                Dim NotizFile As New StreamReader(Filename, Encoding.Default)
                While NotizFile.EndOfStream = False
                    CurLine = NotizFile.ReadLine
                    Rueckgabe = Rueckgabe & CurLine & Chr(13) & Chr(10)
                End While
                NotizFile.Close()

                If Rueckgabe.EndsWith(Chr(13) & Chr(10)) Then
                    Rueckgabe = Rueckgabe.Substring(0, Rueckgabe.Length - 2)

                End If
            End If

            Return (Rueckgabe)
        Catch ex As Exception
            Return ("")
        End Try
    End Function

    ''' <summary>
    ''' Starts only when not already playing; resuming from a pause is left to btnPlayPause_Click.
    ''' </summary>
    Private Sub btnPlayStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayStart.Click
        If PlayFile = "" Then
            Exit Sub
        End If

        Dim Status As New TStreamStatus
        Player.GetStatus(Status)

        If Not Status.fPlay Then
            Player.StartPlayback()
            TimerPlayer.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' If paused, it resumes; if playing, it pauses; if stopped, it does nothing.
    ''' </summary>
    Private Sub btnPlayPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayPause.Click
        Dim Status As New TStreamStatus
        Player.GetStatus(Status)

        If Status.fPause Then
            Player.ResumePlayback()
        Else
            If Status.fPlay Then
                Player.PausePlayback()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After stopping, the date label goes back to the file's creation time and total length, the
    ''' same form SetzePlayFile shows.
    ''' </summary>
    Private Sub btnPlayStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlayStop.Click
        Dim Status As New TStreamStatus
        Player.GetStatus(Status)
        If Status.fPause Or Status.fPlay Then

            Dim Info As New TStreamInfo()
            Player.GetStreamInfo(Info)

            Player.StopPlayback()
            TimerPlayer.Enabled = False
            lblPlayStatus.Text = "00:00:00"
            lblPlayStatus2.Text = PlayFileDate.ToString("dd.MM.yyyy HH:mm:ss") & "  [" & Info.Length.hms.hour.ToString("00") & ":" & Info.Length.hms.minute.ToString("00") & ":" & Info.Length.hms.second.ToString("00") & "]"
            trkPos.Value = 0
        End If
    End Sub

    ''' <summary>
    ''' Updates the position labels and the slider. The date label shows the wall-clock time of the
    ''' current point: creation time plus elapsed seconds.
    ''' </summary>
    Private Sub TimerPlayer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPlayer.Tick

        Dim StreamTime As New TStreamTime
        Player.GetPosition(StreamTime)

        lblPlayStatus.Text = Format(StreamTime.hms.hour, "00") & ":" & Format(StreamTime.hms.minute, "00") & ":" & Format(StreamTime.hms.second, "00")

        lblPlayStatus2.Text = PlayFileDate.AddSeconds(StreamTime.sec).ToString("dd.MM.yyyy HH:mm:ss")

        Dim info As New TStreamInfo()
        Player.GetStreamInfo(info)

        If TrkPosMoving = False Then
            ' The +1 keeps a zero-length stream from dividing by zero. For 30000 ms of 60000 ms,
            ' 100*30000/60001 = 49.999, and CInt gives 50.
            trkPos.Value = CInt(100 * CType(StreamTime.ms, Long) / (CType(info.Length.ms, Long) + 1))
        End If

        My.Application.DoEvents()
    End Sub


#Region "List Handling"


    Public Delegate Sub UpdateListViewDelegate()
    ''' <summary>
    ''' Rebuilds the recording list. When called from another thread, it runs itself on the UI
    ''' thread through Invoke.
    ''' </summary>
    Public Sub UpdateListView()
        If Me.InvokeRequired Then
            Dim d As New UpdateListViewDelegate(AddressOf UpdateListView)
            Me.Invoke(d)
        Else


            lvwAufnahmen.BeginUpdate()
            lvwAufnahmen.Items.Clear()

            Dim Info As New TStreamInfo()
            Dim CurNotizfilename As String = ""

            Dim curDir As New IO.DirectoryInfo(AufnahmeDir)
            Dim curFiles() As IO.FileInfo   'krücke, um alle files mit dem wildcard zu sortieren
            curFiles = curDir.GetFiles("*.*")

            For Each F As IO.FileInfo In curFiles
                ' EndsWith is case-sensitive, so files ending in ".WAV" or ".OGG" are neither
                ' listed nor cleaned up.
                If F.FullName.EndsWith(".wav") Or F.FullName.EndsWith(".ogg") Then            'nur wav und ogg Dateien durchsuchen

                    CurNotizfilename = F.FullName.Substring(0, Len(F.FullName) - 4)

                    ' Every list refresh also deletes any recording whose CreationTime is 30 or
                    ' more days old, together with its notes file.
                    If Now.Subtract(F.CreationTime).TotalDays < 30 Then         'Files nur bis zu einem Monat alt anzeigen
                        My.Application.DoEvents()

                        ' A file TempPlayer cannot open is skipped but not deleted. Inserting at
                        ' index 0 lists the files in reverse order of enumeration.
                        If TempPlayer.OpenFile(F.FullName, TStreamFormat.sfAutodetect) Then
                            Dim Item As New ListViewItem(F.CreationTime.ToString("yyyy-MM-dd HH:mm:ss"))
                            TempPlayer.GetStreamInfo(Info)
                            Item.SubItems.Add(Info.Length.hms.hour.ToString("00") & ":" & Info.Length.hms.minute.ToString("00") & ":" & Info.Length.hms.second.ToString("00"))
                            Item.SubItems.Add(LeseNotizen(CurNotizfilename & ".txt"))

                            ' The full path in Tag is what the click handlers pass to
                            ' SetzePlayFile.
                            Item.Tag = F.FullName

                            lvwAufnahmen.Items.Insert(0, Item)
                        End If
                    Else                            'File älter als x Tage, aufräumen
                        Try

                            ' Closing first releases the last file TempPlayer opened, which may be
                            ' the file about to be deleted.
                            TempPlayer.Close()

                            If My.Computer.FileSystem.FileExists(CurNotizfilename & ".txt") Then
                                My.Computer.FileSystem.DeleteFile(CurNotizfilename & ".txt")
                            End If

                            My.Computer.FileSystem.DeleteFile(F.FullName)
                        Catch ex As Exception

                        End Try
                    End If
                End If
            Next


            Dim c As ColumnHeader
            For Each c In lvwAufnahmen.Columns
                ' A width of -2 sizes each column to its header text.
                c.Width = -2
            Next
            TempPlayer.Close()
            lvwAufnahmen.EndUpdate()
        End If

    End Sub


    ''' <summary>
    ''' Player is closed first, so the file it may have open can be deleted. Errors leave the list
    ''' and selection as they were.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If My.Computer.FileSystem.FileExists(PlayFile) Then


            If MessageBox.Show("Soll die Aufzeichnung endgültig gelöscht werden?", "Aufzeichnung Löschen", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Try
                    Player.Close()
                    My.Computer.FileSystem.DeleteFile(PlayFile)

                    Dim PlayFileNotizFilename As String
                    PlayFileNotizFilename = PlayFile.Substring(0, Len(PlayFile) - 4)
                    If My.Computer.FileSystem.FileExists(PlayFileNotizFilename & ".txt") Then
                        My.Computer.FileSystem.DeleteFile(PlayFileNotizFilename & ".txt")
                    End If

                    SetzePlayFile("")

                    UpdateListView()
                Catch ex As Exception

                End Try

            End If

        End If
    End Sub

    ''' <summary>
    ''' A single click only loads the file; DoubleClick loads it and starts playback.
    ''' </summary>
    Private Sub lvwAufnahmen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAufnahmen.Click
        If lvwAufnahmen.SelectedItems.Count <> 1 Then Exit Sub

        If lvwAufnahmen.SelectedItems(0).Tag.ToString <> "" Then
            SetzePlayFile(lvwAufnahmen.SelectedItems(0).Tag.ToString)
        End If

    End Sub

    Private Sub lvwAufnahmen_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwAufnahmen.DoubleClick

        If lvwAufnahmen.SelectedItems.Count <> 1 Then Exit Sub
        If lvwAufnahmen.SelectedItems(0).Tag.ToString <> "" Then
            SetzePlayFile(lvwAufnahmen.SelectedItems(0).Tag.ToString, True)
        End If

    End Sub

    ''' <summary>
    ''' Player is always closed first. An empty or missing file resets the player UI to the "no
    ''' recording" state and clears PlayFile. If OpenFile fails, PlayFile stays set and only the
    ''' creation date is shown.
    ''' </summary>
    Private Sub SetzePlayFile(ByVal Filename As String, Optional ByVal AutoPlay As Boolean = False)
        Try
            Player.Close()
            PlayFile = Filename
            lblPlayStatus.Text = "00:00:00"
            If PlayFile <> "" AndAlso My.Computer.FileSystem.FileExists(PlayFile) Then

                Dim Info As New TStreamInfo()


                Dim fi As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(Filename)

                lblPlayStatus2.Text = fi.CreationTime.ToString("dd.MM.yyyy HH:mm:ss")

                If Player.OpenFile(Filename, TStreamFormat.sfAutodetect) Then
                    Player.GetStreamInfo(Info)

                    lblPlayStatus2.Text = fi.CreationTime.ToString("dd.MM.yyyy HH:mm:ss") & "  [" & Info.Length.hms.hour.ToString("00") & ":" & Info.Length.hms.minute.ToString("00") & ":" & Info.Length.hms.second.ToString("00") & "]"
                    PlayFileDate = fi.CreationTime


                    'Notizen File einlesen 
                    Dim PlayFileNotizFilename As String
                    PlayFileNotizFilename = PlayFile.Substring(0, Len(PlayFile) - 4)
                    txtPlayNotizen.Text = LeseNotizen(PlayFileNotizFilename & ".txt")
                End If
            Else
                PlayFile = ""
                lblPlayStatus2.Text = "Keine Aufnahme ausgewählt"
                txtPlayNotizen.Text = ""
            End If


            If PlayFile = "" Then
                trkPos.Enabled = False
            Else
                trkPos.Enabled = True
            End If

            trkPos.Value = 0

        Catch ex As Exception

        End Try

        ' This is outside the Try, so it runs even if loading threw, as long as PlayFile is not
        ' empty.
        If AutoPlay And PlayFile <> "" Then
            Player.StartPlayback()
            TimerPlayer.Enabled = True
        End If

    End Sub

#End Region

    Private Sub trkPos_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trkPos.MouseDown
        TrkPosMoving = True
    End Sub

    ''' <summary>
    ''' Seeks once more at release, so the final slider position applies. Example: length 60000 ms
    ''' and value 25 gives 15000 ms.
    ''' </summary>
    Private Sub trkPos_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trkPos.MouseUp
        TrkPosMoving = False


        Dim Status As New TStreamStatus
        Player.GetStatus(Status)
        If Status.fPause Or Status.fPlay Then
            Dim Info As New TStreamInfo()
            Player.GetStreamInfo(Info)

            Dim StreamTime As New TStreamTime
            StreamTime.ms = CUInt(Info.Length.ms * trkPos.Value / 100)
            Player.Seek(TTimeFormat.tfMillisecond, StreamTime, TSeekMethod.smFromBeginning)
        End If
    End Sub

    ''' <summary>
    ''' Seeks live while dragging and shows the position reached. It acts only while TrkPosMoving is
    ''' set, so moves made by TimerPlayer do not cause seeks.
    ''' </summary>
    Private Sub trkPos_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkPos.ValueChanged
        If TrkPosMoving = True Then

            Dim Status As New TStreamStatus
            Player.GetStatus(Status)

            Dim CurPosition As New TStreamTime
            Dim SeekPosition As New TStreamTime
            Dim info As New TStreamInfo()
            Player.GetStreamInfo(info)

            SeekPosition.ms = CUInt(info.Length.ms * trkPos.Value / 100)

            Player.Seek(TTimeFormat.tfMillisecond, SeekPosition, TSeekMethod.smFromBeginning)

            Player.GetPosition(CurPosition)
            lblPlayStatus.Text = Format(CurPosition.hms.hour, "00") & ":" & Format(CurPosition.hms.minute, "00") & ":" & Format(CurPosition.hms.second, "00")
        End If

    End Sub

    ''' <summary>
    ''' The unlock image stands for TopMost being on, the same mapping SettingsLoad uses.
    ''' </summary>
    Private Sub btnOnTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOnTop.Click
        Me.TopMost = Not Me.TopMost

        If Me.TopMost Then
            btnOnTop.Image = My.Resources.unlock48
        Else
            btnOnTop.Image = My.Resources.lock48
        End If

    End Sub

    ''' <summary>
    ''' Sums the left and right VU levels and compares the sum with the trkVAD threshold. The test
    ''' is strict, so a level equal to the threshold counts as silence.
    ''' </summary>
    Private Sub TimerVU_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerVU.Tick

        Dim levelL As Integer = 0
        Dim levelR As Integer = 0

        My.Application.DoEvents()

        RecorderVAD.GetVUData(levelL, levelR)
        prbLeft.Value = levelL + levelR

        ' Every loud tick calls RecStart, which either starts a voice recording or refreshes
        ' VADAktiviert for the running one.
        If (levelL + levelR) > trkVAD.Value Then
            'VAD Aufnahme
            btnVadActive.BackColor = Color.Red
            RecStart(False)
        Else
            btnVadActive.BackColor = Color.FromKnownColor(KnownColor.Control)
            'Aufnahmelaufzeit abwarten ob Aufnahme gestoppt werden kann
            If RecIsManual = False Then

                'VADNachLauf ist in Sekunden angegeben
                If Now.Subtract(VADAktiviert).TotalSeconds > VADNachLauf Then
                    'RecStop aufrufen
                    RecStop()
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Close comes first, so calling this again (input switch, slider, Load) reopens capture with
    ''' the currently selected source.
    ''' </summary>
    Private Sub StartRecorderVAD()
        Dim StrInput As String = "wavein://src=mic;volume=100;"

        If rbnLine.Checked Then
            StrInput = "wavein://src=line;volume=100;"
        End If

        RecorderVAD.Close()
        If Not RecorderVAD.OpenFile(StrInput, TStreamFormat.sfAutodetect) Then
            MessageBox.Show(RecorderVAD.GetError, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Output goes to the null device; only the levels read in TimerVU are used.
        RecorderVAD.SetWaveOutFile("nul:", TStreamFormat.sfWav, False)
        TimerVU.Enabled = True
        RecorderVAD.StartPlayback()
    End Sub

    ''' <summary>
    ''' Resets the level bar, which would otherwise keep its last value after TimerVU stops.
    ''' </summary>
    Private Sub StopRecorderVAD()
        TimerVU.Enabled = False
        prbLeft.Value = 0
        RecorderVAD.Close()

    End Sub


    ''' <summary>
    ''' Only rbnLine has a handler. Selecting either radio button changes rbnLine, so any input
    ''' switch restarts or stops the level capture.
    ''' </summary>
    Private Sub rbnLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnLine.CheckedChanged

        If trkVAD.Value < 200 Then
            StartRecorderVAD()
        Else
            StopRecorderVAD()
        End If

    End Sub

    ''' <summary>
    ''' Val reads the leading number. Values outside 1 to 100 become 0; for example, "150" or "abc"
    ''' sets 0. CInt rounds, so "2.6" gives 3.
    ''' </summary>
    Private Sub txtVADNachlauf_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVADNachlauf.TextChanged
        If Val(txtVADNachlauf.Text) > 0 And Val(txtVADNachlauf.Text) <= 100 Then
            VADNachLauf = CInt(Val(txtVADNachlauf.Text))
        Else
            VADNachLauf = 0
            txtVADNachlauf.Text = "0"
        End If


    End Sub

    Private Sub trkVolume_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkVolume.ValueChanged
        ' ValueChanged can fire before Form1_Load has created Player.
        If Not (Player Is Nothing) Then
            Player.SetMasterVolume(trkVolume.Value, trkVolume.Value)
        End If

    End Sub

    ''' <summary>
    ''' The value 200 turns voice activation off. Other values start capture only if TimerVU is off,
    ''' so moving the threshold does not restart a running capture.
    ''' </summary>
    Private Sub trkVAD_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkVAD.ValueChanged
        If trkVAD.Value = 200 Then
            'VAD AUS

            If Not (RecorderVAD Is Nothing) Then
                StopRecorderVAD()
            End If

        Else

            If Not (TimerVU.Enabled) Then
                StartRecorderVAD()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same rule as txtVADNachlauf: values outside 1 to 100 become 0, and with 0 RecStop keeps
    ''' every recording regardless of length.
    ''' </summary>
    Private Sub txtMinLen_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinLen.TextChanged
        If Val(txtMinLen.Text) > 0 And Val(txtMinLen.Text) <= 100 Then
            MindestAufnahme = CInt(Val(txtMinLen.Text))
        Else
            MindestAufnahme = 0
            txtMinLen.Text = "0"
        End If

    End Sub
End Class
