<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If (disposing) Then
            If (Not (components) Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer = Nothing

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lbl_InstalledVoices = New System.Windows.Forms.Label()
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.toolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.list_TTSVoices = New System.Windows.Forms.ListView()
        Me.btn_Speech = New System.Windows.Forms.Button()
        Me.txt_TTS = New System.Windows.Forms.TextBox()
        Me.toolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lbl_Recog = New System.Windows.Forms.Label()
        Me.lbl_Speech = New System.Windows.Forms.Label()
        Me.txt_ValidWords = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btn_Microphone = New System.Windows.Forms.Button()
        Me.btn_RecogLoad = New System.Windows.Forms.Button()
        Me.btn_RecogSave = New System.Windows.Forms.Button()
        Me.btn_SpeechSave = New System.Windows.Forms.Button()
        Me.btn_SpeechLoad = New System.Windows.Forms.Button()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.btn_SayType = New System.Windows.Forms.Button()
        Me.btn_Run = New System.Windows.Forms.Button()
        Me.btn_StopRecog = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.statusStrip1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_InstalledVoices
        '
        Me.lbl_InstalledVoices.AutoSize = True
        Me.lbl_InstalledVoices.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_InstalledVoices.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lbl_InstalledVoices.Location = New System.Drawing.Point(3, 0)
        Me.lbl_InstalledVoices.Name = "lbl_InstalledVoices"
        Me.lbl_InstalledVoices.Size = New System.Drawing.Size(102, 14)
        Me.lbl_InstalledVoices.TabIndex = 1
        Me.lbl_InstalledVoices.Text = "Installed Voices"
        '
        'statusStrip1
        '
        Me.statusStrip1.AutoSize = False
        Me.statusStrip1.BackColor = System.Drawing.Color.Transparent
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabel1})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 259)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.Size = New System.Drawing.Size(484, 30)
        Me.statusStrip1.TabIndex = 8
        Me.statusStrip1.Text = "statusStrip1"
        '
        'toolStripStatusLabel1
        '
        Me.toolStripStatusLabel1.Name = "toolStripStatusLabel1"
        Me.toolStripStatusLabel1.Size = New System.Drawing.Size(0, 25)
        '
        'list_TTSVoices
        '
        Me.list_TTSVoices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.list_TTSVoices.BackColor = System.Drawing.Color.White
        Me.list_TTSVoices.Location = New System.Drawing.Point(4, 16)
        Me.list_TTSVoices.Name = "list_TTSVoices"
        Me.list_TTSVoices.Size = New System.Drawing.Size(460, 85)
        Me.list_TTSVoices.TabIndex = 10
        Me.toolTip1.SetToolTip(Me.list_TTSVoices, "Click on a TTS voice in order to select it.")
        Me.list_TTSVoices.UseCompatibleStateImageBehavior = False
        '
        'btn_Speech
        '
        Me.btn_Speech.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Speech.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_Speech.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_Speech.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Speech.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Speech.ForeColor = System.Drawing.Color.Black
        Me.btn_Speech.Location = New System.Drawing.Point(149, 100)
        Me.btn_Speech.Name = "btn_Speech"
        Me.btn_Speech.Size = New System.Drawing.Size(61, 29)
        Me.btn_Speech.TabIndex = 14
        Me.btn_Speech.Text = "Speak"
        Me.btn_Speech.UseVisualStyleBackColor = False
        '
        'txt_TTS
        '
        Me.txt_TTS.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_TTS.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txt_TTS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_TTS.HideSelection = False
        Me.txt_TTS.Location = New System.Drawing.Point(8, 21)
        Me.txt_TTS.Multiline = True
        Me.txt_TTS.Name = "txt_TTS"
        Me.txt_TTS.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_TTS.Size = New System.Drawing.Size(205, 72)
        Me.txt_TTS.TabIndex = 13
        '
        'lbl_Recog
        '
        Me.lbl_Recog.AutoSize = True
        Me.lbl_Recog.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Recog.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lbl_Recog.Location = New System.Drawing.Point(5, 4)
        Me.lbl_Recog.Name = "lbl_Recog"
        Me.lbl_Recog.Size = New System.Drawing.Size(81, 14)
        Me.lbl_Recog.TabIndex = 24
        Me.lbl_Recog.Text = "Recognition"
        '
        'lbl_Speech
        '
        Me.lbl_Speech.AutoSize = True
        Me.lbl_Speech.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Speech.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lbl_Speech.Location = New System.Drawing.Point(12, 3)
        Me.lbl_Speech.Name = "lbl_Speech"
        Me.lbl_Speech.Size = New System.Drawing.Size(51, 14)
        Me.lbl_Speech.TabIndex = 25
        Me.lbl_Speech.Text = "Speech"
        '
        'txt_ValidWords
        '
        Me.txt_ValidWords.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ValidWords.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txt_ValidWords.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_ValidWords.HideSelection = False
        Me.txt_ValidWords.Location = New System.Drawing.Point(5, 21)
        Me.txt_ValidWords.Multiline = True
        Me.txt_ValidWords.Name = "txt_ValidWords"
        Me.txt_ValidWords.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txt_ValidWords.Size = New System.Drawing.Size(226, 72)
        Me.txt_ValidWords.TabIndex = 27
        Me.txt_ValidWords.WordWrap = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.BackColor = System.Drawing.Color.White
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Green
        Me.ProgressBar1.Location = New System.Drawing.Point(151, 264)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(222, 19)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 28
        '
        'btn_Microphone
        '
        Me.btn_Microphone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Microphone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_Microphone.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_Microphone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Microphone.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Microphone.ForeColor = System.Drawing.Color.Black
        Me.btn_Microphone.Location = New System.Drawing.Point(381, 262)
        Me.btn_Microphone.Name = "btn_Microphone"
        Me.btn_Microphone.Size = New System.Drawing.Size(84, 23)
        Me.btn_Microphone.TabIndex = 29
        Me.btn_Microphone.Text = "Microphone"
        Me.btn_Microphone.UseVisualStyleBackColor = False
        '
        'btn_RecogLoad
        '
        Me.btn_RecogLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_RecogLoad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_RecogLoad.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_RecogLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_RecogLoad.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RecogLoad.ForeColor = System.Drawing.Color.Black
        Me.btn_RecogLoad.Location = New System.Drawing.Point(6, 100)
        Me.btn_RecogLoad.Name = "btn_RecogLoad"
        Me.btn_RecogLoad.Size = New System.Drawing.Size(48, 29)
        Me.btn_RecogLoad.TabIndex = 30
        Me.btn_RecogLoad.Text = "Load"
        Me.btn_RecogLoad.UseVisualStyleBackColor = False
        '
        'btn_RecogSave
        '
        Me.btn_RecogSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_RecogSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_RecogSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_RecogSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_RecogSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_RecogSave.ForeColor = System.Drawing.Color.Black
        Me.btn_RecogSave.Location = New System.Drawing.Point(58, 100)
        Me.btn_RecogSave.Name = "btn_RecogSave"
        Me.btn_RecogSave.Size = New System.Drawing.Size(62, 29)
        Me.btn_RecogSave.TabIndex = 31
        Me.btn_RecogSave.Text = "SaveAs"
        Me.btn_RecogSave.UseVisualStyleBackColor = False
        '
        'btn_SpeechSave
        '
        Me.btn_SpeechSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_SpeechSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_SpeechSave.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_SpeechSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_SpeechSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SpeechSave.ForeColor = System.Drawing.Color.Black
        Me.btn_SpeechSave.Location = New System.Drawing.Point(63, 100)
        Me.btn_SpeechSave.Name = "btn_SpeechSave"
        Me.btn_SpeechSave.Size = New System.Drawing.Size(64, 29)
        Me.btn_SpeechSave.TabIndex = 33
        Me.btn_SpeechSave.Text = "SaveAs"
        Me.btn_SpeechSave.UseVisualStyleBackColor = False
        '
        'btn_SpeechLoad
        '
        Me.btn_SpeechLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_SpeechLoad.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_SpeechLoad.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_SpeechLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_SpeechLoad.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SpeechLoad.ForeColor = System.Drawing.Color.Black
        Me.btn_SpeechLoad.Location = New System.Drawing.Point(11, 100)
        Me.btn_SpeechLoad.Name = "btn_SpeechLoad"
        Me.btn_SpeechLoad.Size = New System.Drawing.Size(48, 29)
        Me.btn_SpeechLoad.TabIndex = 32
        Me.btn_SpeechLoad.Text = "Load"
        Me.btn_SpeechLoad.UseVisualStyleBackColor = False
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.BackColor = System.Drawing.Color.Gainsboro
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.ForeColor = System.Drawing.Color.Black
        Me.SplitContainer2.Location = New System.Drawing.Point(-2, -2)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btn_SayType)
        Me.SplitContainer2.Panel1.Controls.Add(Me.txt_ValidWords)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lbl_Recog)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btn_RecogSave)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btn_RecogLoad)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lbl_Speech)
        Me.SplitContainer2.Panel2.Controls.Add(Me.txt_TTS)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btn_SpeechSave)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btn_Speech)
        Me.SplitContainer2.Panel2.Controls.Add(Me.btn_SpeechLoad)
        Me.SplitContainer2.Size = New System.Drawing.Size(471, 138)
        Me.SplitContainer2.SplitterDistance = 242
        Me.SplitContainer2.TabIndex = 35
        '
        'btn_SayType
        '
        Me.btn_SayType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SayType.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_SayType.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.btn_SayType.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_SayType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SayType.ForeColor = System.Drawing.Color.Black
        Me.btn_SayType.Location = New System.Drawing.Point(127, 100)
        Me.btn_SayType.Name = "btn_SayType"
        Me.btn_SayType.Size = New System.Drawing.Size(104, 29)
        Me.btn_SayType.TabIndex = 32
        Me.btn_SayType.Text = "Say Type"
        Me.btn_SayType.UseVisualStyleBackColor = False
        '
        'btn_Run
        '
        Me.btn_Run.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Run.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_Run.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_Run.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Run.ForeColor = System.Drawing.Color.Black
        Me.btn_Run.Location = New System.Drawing.Point(6, 262)
        Me.btn_Run.Name = "btn_Run"
        Me.btn_Run.Size = New System.Drawing.Size(47, 23)
        Me.btn_Run.TabIndex = 36
        Me.btn_Run.Text = "RUN"
        Me.btn_Run.UseVisualStyleBackColor = False
        '
        'btn_StopRecog
        '
        Me.btn_StopRecog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_StopRecog.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_StopRecog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_StopRecog.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_StopRecog.ForeColor = System.Drawing.Color.Black
        Me.btn_StopRecog.Location = New System.Drawing.Point(60, 262)
        Me.btn_StopRecog.Name = "btn_StopRecog"
        Me.btn_StopRecog.Size = New System.Drawing.Size(84, 23)
        Me.btn_StopRecog.TabIndex = 37
        Me.btn_StopRecog.Text = "Stop recog."
        Me.btn_StopRecog.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 4)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbl_InstalledVoices)
        Me.SplitContainer1.Panel1.Controls.Add(Me.list_TTSVoices)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(472, 251)
        Me.SplitContainer1.SplitterDistance = 108
        Me.SplitContainer1.TabIndex = 38
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gainsboro
        Me.ClientSize = New System.Drawing.Size(484, 289)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.btn_StopRecog)
        Me.Controls.Add(Me.btn_Run)
        Me.Controls.Add(Me.btn_Microphone)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.statusStrip1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 320)
        Me.Name = "Form1"
        Me.Opacity = 0R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "LanvaFen IN-OUT"
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private statusStrip1 As System.Windows.Forms.StatusStrip
    Private WithEvents btn_Speech As System.Windows.Forms.Button
    Private toolTip1 As System.Windows.Forms.ToolTip
    Private toolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents list_TTSVoices As System.Windows.Forms.ListView
    Friend WithEvents txt_TTS As System.Windows.Forms.TextBox
    Friend WithEvents txt_ValidWords As System.Windows.Forms.TextBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Private WithEvents btn_Microphone As System.Windows.Forms.Button
    Private WithEvents btn_RecogLoad As System.Windows.Forms.Button
    Private WithEvents btn_RecogSave As System.Windows.Forms.Button
    Private WithEvents btn_SpeechSave As System.Windows.Forms.Button
    Private WithEvents btn_SpeechLoad As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents btn_Run As System.Windows.Forms.Button
    Private WithEvents btn_SayType As System.Windows.Forms.Button
    Friend WithEvents btn_StopRecog As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lbl_InstalledVoices As System.Windows.Forms.Label
    Friend WithEvents lbl_Recog As System.Windows.Forms.Label
    Friend WithEvents lbl_Speech As System.Windows.Forms.Label

End Class
