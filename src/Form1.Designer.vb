<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.TimerRecorder = New System.Windows.Forms.Timer(Me.components)
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.grpAufnahme = New System.Windows.Forms.GroupBox()
        Me.btnVadActive = New System.Windows.Forms.Button()
        Me.txtVADNachlauf = New System.Windows.Forms.TextBox()
        Me.btnRecStart = New System.Windows.Forms.Button()
        Me.grpNotiz = New System.Windows.Forms.GroupBox()
        Me.txtNotizen = New System.Windows.Forms.TextBox()
        Me.prbLeft = New System.Windows.Forms.ProgressBar()
        Me.lblStatus2 = New System.Windows.Forms.Label()
        Me.pnlInputSelect = New System.Windows.Forms.Panel()
        Me.rbnLine = New System.Windows.Forms.RadioButton()
        Me.rbnMic = New System.Windows.Forms.RadioButton()
        Me.trkVAD = New System.Windows.Forms.TrackBar()
        Me.grpPlay = New System.Windows.Forms.GroupBox()
        Me.lblPlayStatus2 = New System.Windows.Forms.Label()
        Me.lblPlayStatus = New System.Windows.Forms.Label()
        Me.txtPlayNotizen = New System.Windows.Forms.TextBox()
        Me.trkVolume = New System.Windows.Forms.TrackBar()
        Me.lvwAufnahmen = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.trkPos = New System.Windows.Forms.TrackBar()
        Me.btnPlayStop = New System.Windows.Forms.Button()
        Me.btnPlayPause = New System.Windows.Forms.Button()
        Me.btnPlayStart = New System.Windows.Forms.Button()
        Me.TimerPlayer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnOnTop = New System.Windows.Forms.Button()
        Me.TimerVU = New System.Windows.Forms.Timer(Me.components)
        Me.txtMinLen = New System.Windows.Forms.TextBox()
        Me.grpAufnahme.SuspendLayout()
        Me.grpNotiz.SuspendLayout()
        Me.pnlInputSelect.SuspendLayout()
        CType(Me.trkVAD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPlay.SuspendLayout()
        CType(Me.trkVolume, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trkPos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerRecorder
        '
        Me.TimerRecorder.Interval = 500
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(4, 80)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(68, 18)
        Me.lblStatus.TabIndex = 4
        Me.lblStatus.Text = "Bereit"
        '
        'grpAufnahme
        '
        Me.grpAufnahme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAufnahme.Controls.Add(Me.txtMinLen)
        Me.grpAufnahme.Controls.Add(Me.btnVadActive)
        Me.grpAufnahme.Controls.Add(Me.txtVADNachlauf)
        Me.grpAufnahme.Controls.Add(Me.btnRecStart)
        Me.grpAufnahme.Controls.Add(Me.grpNotiz)
        Me.grpAufnahme.Controls.Add(Me.prbLeft)
        Me.grpAufnahme.Controls.Add(Me.lblStatus2)
        Me.grpAufnahme.Controls.Add(Me.lblStatus)
        Me.grpAufnahme.Controls.Add(Me.pnlInputSelect)
        Me.grpAufnahme.Controls.Add(Me.trkVAD)
        Me.grpAufnahme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpAufnahme.Location = New System.Drawing.Point(3, 3)
        Me.grpAufnahme.Name = "grpAufnahme"
        Me.grpAufnahme.Size = New System.Drawing.Size(289, 158)
        Me.grpAufnahme.TabIndex = 5
        Me.grpAufnahme.TabStop = False
        Me.grpAufnahme.Text = "Aufnahme (wav)"
        '
        'btnVadActive
        '
        Me.btnVadActive.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVadActive.BackColor = System.Drawing.SystemColors.Control
        Me.btnVadActive.Enabled = False
        Me.btnVadActive.Location = New System.Drawing.Point(244, 35)
        Me.btnVadActive.Margin = New System.Windows.Forms.Padding(0)
        Me.btnVadActive.Name = "btnVadActive"
        Me.btnVadActive.Size = New System.Drawing.Size(18, 14)
        Me.btnVadActive.TabIndex = 14
        Me.btnVadActive.UseVisualStyleBackColor = False
        '
        'txtVADNachlauf
        '
        Me.txtVADNachlauf.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVADNachlauf.BackColor = System.Drawing.SystemColors.Control
        Me.txtVADNachlauf.Location = New System.Drawing.Point(242, 14)
        Me.txtVADNachlauf.MaxLength = 2
        Me.txtVADNachlauf.Name = "txtVADNachlauf"
        Me.txtVADNachlauf.Size = New System.Drawing.Size(22, 20)
        Me.txtVADNachlauf.TabIndex = 13
        Me.txtVADNachlauf.Text = "05"
        Me.txtVADNachlauf.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtVADNachlauf, "Nachlaufzeit in Sekunden")
        '
        'btnRecStart
        '
        Me.btnRecStart.Image = My.Resources.Resources.button_red_rec48
        Me.btnRecStart.Location = New System.Drawing.Point(6, 17)
        Me.btnRecStart.Name = "btnRecStart"
        Me.btnRecStart.Size = New System.Drawing.Size(64, 60)
        Me.btnRecStart.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnRecStart, "Aufnahme starten / beenden")
        Me.btnRecStart.UseVisualStyleBackColor = True
        '
        'grpNotiz
        '
        Me.grpNotiz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpNotiz.Controls.Add(Me.txtNotizen)
        Me.grpNotiz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpNotiz.Location = New System.Drawing.Point(75, 44)
        Me.grpNotiz.Name = "grpNotiz"
        Me.grpNotiz.Padding = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.grpNotiz.Size = New System.Drawing.Size(210, 111)
        Me.grpNotiz.TabIndex = 6
        Me.grpNotiz.TabStop = False
        Me.grpNotiz.Text = "Notizen"
        '
        'txtNotizen
        '
        Me.txtNotizen.AcceptsReturn = True
        Me.txtNotizen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotizen.Location = New System.Drawing.Point(2, 13)
        Me.txtNotizen.Multiline = True
        Me.txtNotizen.Name = "txtNotizen"
        Me.txtNotizen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotizen.Size = New System.Drawing.Size(206, 96)
        Me.txtNotizen.TabIndex = 0
        '
        'prbLeft
        '
        Me.prbLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prbLeft.ForeColor = System.Drawing.Color.Red
        Me.prbLeft.Location = New System.Drawing.Point(80, 34)
        Me.prbLeft.MarqueeAnimationSpeed = 1
        Me.prbLeft.Maximum = 200
        Me.prbLeft.Name = "prbLeft"
        Me.prbLeft.Size = New System.Drawing.Size(156, 10)
        Me.prbLeft.TabIndex = 11
        '
        'lblStatus2
        '
        Me.lblStatus2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus2.Location = New System.Drawing.Point(4, 101)
        Me.lblStatus2.Name = "lblStatus2"
        Me.lblStatus2.Size = New System.Drawing.Size(68, 18)
        Me.lblStatus2.TabIndex = 5
        '
        'pnlInputSelect
        '
        Me.pnlInputSelect.Controls.Add(Me.rbnLine)
        Me.pnlInputSelect.Controls.Add(Me.rbnMic)
        Me.pnlInputSelect.Location = New System.Drawing.Point(4, 115)
        Me.pnlInputSelect.Name = "pnlInputSelect"
        Me.pnlInputSelect.Size = New System.Drawing.Size(92, 40)
        Me.pnlInputSelect.TabIndex = 2
        '
        'rbnLine
        '
        Me.rbnLine.AutoSize = True
        Me.rbnLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbnLine.Location = New System.Drawing.Point(5, 21)
        Me.rbnLine.Name = "rbnLine"
        Me.rbnLine.Size = New System.Drawing.Size(45, 17)
        Me.rbnLine.TabIndex = 3
        Me.rbnLine.Text = "Line"
        Me.rbnLine.UseVisualStyleBackColor = True
        '
        'rbnMic
        '
        Me.rbnMic.AutoSize = True
        Me.rbnMic.Checked = True
        Me.rbnMic.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbnMic.Location = New System.Drawing.Point(5, 4)
        Me.rbnMic.Name = "rbnMic"
        Me.rbnMic.Size = New System.Drawing.Size(42, 17)
        Me.rbnMic.TabIndex = 2
        Me.rbnMic.TabStop = True
        Me.rbnMic.Text = "Mic"
        Me.rbnMic.UseVisualStyleBackColor = True
        '
        'trkVAD
        '
        Me.trkVAD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trkVAD.AutoSize = False
        Me.trkVAD.BackColor = System.Drawing.SystemColors.Control
        Me.trkVAD.Location = New System.Drawing.Point(67, 14)
        Me.trkVAD.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.trkVAD.Maximum = 200
        Me.trkVAD.Name = "trkVAD"
        Me.trkVAD.Size = New System.Drawing.Size(180, 30)
        Me.trkVAD.TabIndex = 12
        Me.trkVAD.TickFrequency = 10
        Me.trkVAD.TickStyle = System.Windows.Forms.TickStyle.None
        Me.ToolTip1.SetToolTip(Me.trkVAD, "Lautstärke-Aktivierte Aufnahme")
        Me.trkVAD.Value = 200
        '
        'grpPlay
        '
        Me.grpPlay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPlay.Controls.Add(Me.lblPlayStatus2)
        Me.grpPlay.Controls.Add(Me.lblPlayStatus)
        Me.grpPlay.Controls.Add(Me.txtPlayNotizen)
        Me.grpPlay.Controls.Add(Me.trkVolume)
        Me.grpPlay.Controls.Add(Me.lvwAufnahmen)
        Me.grpPlay.Controls.Add(Me.btnDelete)
        Me.grpPlay.Controls.Add(Me.trkPos)
        Me.grpPlay.Controls.Add(Me.btnPlayStop)
        Me.grpPlay.Controls.Add(Me.btnPlayPause)
        Me.grpPlay.Controls.Add(Me.btnPlayStart)
        Me.grpPlay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpPlay.Location = New System.Drawing.Point(3, 164)
        Me.grpPlay.Name = "grpPlay"
        Me.grpPlay.Size = New System.Drawing.Size(289, 454)
        Me.grpPlay.TabIndex = 6
        Me.grpPlay.TabStop = False
        Me.grpPlay.Text = "Wiedergabe"
        '
        'lblPlayStatus2
        '
        Me.lblPlayStatus2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPlayStatus2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayStatus2.Location = New System.Drawing.Point(9, 100)
        Me.lblPlayStatus2.Name = "lblPlayStatus2"
        Me.lblPlayStatus2.Size = New System.Drawing.Size(227, 18)
        Me.lblPlayStatus2.TabIndex = 8
        Me.lblPlayStatus2.Text = "Keine Aufnahme ausgewählt"
        '
        'lblPlayStatus
        '
        Me.lblPlayStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPlayStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPlayStatus.Location = New System.Drawing.Point(168, 67)
        Me.lblPlayStatus.Name = "lblPlayStatus"
        Me.lblPlayStatus.Size = New System.Drawing.Size(68, 18)
        Me.lblPlayStatus.TabIndex = 7
        Me.lblPlayStatus.Text = "Bereit"
        '
        'txtPlayNotizen
        '
        Me.txtPlayNotizen.AcceptsReturn = True
        Me.txtPlayNotizen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlayNotizen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPlayNotizen.Location = New System.Drawing.Point(4, 122)
        Me.txtPlayNotizen.Multiline = True
        Me.txtPlayNotizen.Name = "txtPlayNotizen"
        Me.txtPlayNotizen.ReadOnly = True
        Me.txtPlayNotizen.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtPlayNotizen.Size = New System.Drawing.Size(278, 75)
        Me.txtPlayNotizen.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtPlayNotizen, "Notizen")
        '
        'trkVolume
        '
        Me.trkVolume.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trkVolume.AutoSize = False
        Me.trkVolume.Location = New System.Drawing.Point(242, 9)
        Me.trkVolume.Maximum = 100
        Me.trkVolume.Name = "trkVolume"
        Me.trkVolume.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.trkVolume.Size = New System.Drawing.Size(45, 116)
        Me.trkVolume.TabIndex = 10
        Me.trkVolume.TickFrequency = 10
        Me.trkVolume.TickStyle = System.Windows.Forms.TickStyle.Both
        Me.trkVolume.Value = 99
        '
        'lvwAufnahmen
        '
        Me.lvwAufnahmen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwAufnahmen.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvwAufnahmen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwAufnahmen.FullRowSelect = True
        Me.lvwAufnahmen.GridLines = True
        Me.lvwAufnahmen.Location = New System.Drawing.Point(5, 209)
        Me.lvwAufnahmen.MultiSelect = False
        Me.lvwAufnahmen.Name = "lvwAufnahmen"
        Me.lvwAufnahmen.Size = New System.Drawing.Size(277, 242)
        Me.lvwAufnahmen.TabIndex = 9
        Me.lvwAufnahmen.UseCompatibleStateImageBehavior = False
        Me.lvwAufnahmen.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Datum / Uhrzeit"
        Me.ColumnHeader1.Width = 108
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Länge"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Notizen"
        Me.ColumnHeader3.Width = 99
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnDelete.Image = My.Resources.Resources.sub_red_delete
        Me.btnDelete.Location = New System.Drawing.Point(168, 16)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(48, 48)
        Me.btnDelete.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnDelete, "Datei löschen")
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'trkPos
        '
        Me.trkPos.Location = New System.Drawing.Point(3, 67)
        Me.trkPos.Maximum = 100
        Me.trkPos.Name = "trkPos"
        Me.trkPos.Size = New System.Drawing.Size(159, 45)
        Me.trkPos.TabIndex = 3
        Me.trkPos.TickFrequency = 10
        '
        'btnPlayStop
        '
        Me.btnPlayStop.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPlayStop.Image = My.Resources.Resources.button_blue_stop48
        Me.btnPlayStop.Location = New System.Drawing.Point(114, 16)
        Me.btnPlayStop.Name = "btnPlayStop"
        Me.btnPlayStop.Size = New System.Drawing.Size(48, 48)
        Me.btnPlayStop.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnPlayStop, "Stop")
        Me.btnPlayStop.UseVisualStyleBackColor = False
        '
        'btnPlayPause
        '
        Me.btnPlayPause.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPlayPause.Image = My.Resources.Resources.button_blue_pause48
        Me.btnPlayPause.Location = New System.Drawing.Point(60, 16)
        Me.btnPlayPause.Name = "btnPlayPause"
        Me.btnPlayPause.Size = New System.Drawing.Size(48, 48)
        Me.btnPlayPause.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.btnPlayPause, "Pause")
        Me.btnPlayPause.UseVisualStyleBackColor = False
        '
        'btnPlayStart
        '
        Me.btnPlayStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnPlayStart.Image = My.Resources.Resources.button_blue_play48
        Me.btnPlayStart.Location = New System.Drawing.Point(6, 16)
        Me.btnPlayStart.Name = "btnPlayStart"
        Me.btnPlayStart.Size = New System.Drawing.Size(48, 48)
        Me.btnPlayStart.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.btnPlayStart, "Wiedergabe")
        Me.btnPlayStart.UseVisualStyleBackColor = False
        '
        'TimerPlayer
        '
        Me.TimerPlayer.Interval = 200
        '
        'btnOnTop
        '
        Me.btnOnTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOnTop.Image = My.Resources.Resources.lock48
        Me.btnOnTop.Location = New System.Drawing.Point(239, 620)
        Me.btnOnTop.Name = "btnOnTop"
        Me.btnOnTop.Size = New System.Drawing.Size(50, 50)
        Me.btnOnTop.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.btnOnTop, "Immer im Vordergrund")
        Me.btnOnTop.UseVisualStyleBackColor = True
        '
        'TimerVU
        '
        Me.TimerVU.Interval = 50
        '
        'txtMinLen
        '
        Me.txtMinLen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMinLen.BackColor = System.Drawing.SystemColors.Control
        Me.txtMinLen.Location = New System.Drawing.Point(264, 14)
        Me.txtMinLen.MaxLength = 2
        Me.txtMinLen.Name = "txtMinLen"
        Me.txtMinLen.Size = New System.Drawing.Size(22, 20)
        Me.txtMinLen.TabIndex = 15
        Me.txtMinLen.Text = "01"
        Me.txtMinLen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ToolTip1.SetToolTip(Me.txtMinLen, "Mindestaufnahmedauer in Sekunden")
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 672)
        Me.Controls.Add(Me.btnOnTop)
        Me.Controls.Add(Me.grpPlay)
        Me.Controls.Add(Me.grpAufnahme)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(300, 600)
        Me.Name = "Form1"
        Me.Text = "Kurzzeitdokumentation"
        Me.grpAufnahme.ResumeLayout(False)
        Me.grpAufnahme.PerformLayout()
        Me.grpNotiz.ResumeLayout(False)
        Me.grpNotiz.PerformLayout()
        Me.pnlInputSelect.ResumeLayout(False)
        Me.pnlInputSelect.PerformLayout()
        CType(Me.trkVAD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPlay.ResumeLayout(False)
        Me.grpPlay.PerformLayout()
        CType(Me.trkVolume, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trkPos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnRecStart As System.Windows.Forms.Button
    Friend WithEvents TimerRecorder As System.Windows.Forms.Timer
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents grpAufnahme As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus2 As System.Windows.Forms.Label
    Friend WithEvents grpNotiz As System.Windows.Forms.GroupBox
    Friend WithEvents txtNotizen As System.Windows.Forms.TextBox
    Friend WithEvents grpPlay As System.Windows.Forms.GroupBox
    Friend WithEvents btnPlayStart As System.Windows.Forms.Button
    Friend WithEvents btnPlayStop As System.Windows.Forms.Button
    Friend WithEvents btnPlayPause As System.Windows.Forms.Button
    Friend WithEvents trkPos As System.Windows.Forms.TrackBar
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents TimerPlayer As System.Windows.Forms.Timer
    Friend WithEvents lblPlayStatus As System.Windows.Forms.Label
    Friend WithEvents txtPlayNotizen As System.Windows.Forms.TextBox
    Friend WithEvents lblPlayStatus2 As System.Windows.Forms.Label
    Friend WithEvents lvwAufnahmen As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnOnTop As System.Windows.Forms.Button
    Friend WithEvents pnlInputSelect As System.Windows.Forms.Panel
    Friend WithEvents rbnLine As System.Windows.Forms.RadioButton
    Friend WithEvents rbnMic As System.Windows.Forms.RadioButton
    Friend WithEvents TimerVU As System.Windows.Forms.Timer
    Friend WithEvents prbLeft As System.Windows.Forms.ProgressBar
    Friend WithEvents trkVAD As System.Windows.Forms.TrackBar
    Friend WithEvents txtVADNachlauf As System.Windows.Forms.TextBox
    Friend WithEvents btnVadActive As System.Windows.Forms.Button
    Friend WithEvents trkVolume As System.Windows.Forms.TrackBar
    Friend WithEvents txtMinLen As System.Windows.Forms.TextBox
End Class
