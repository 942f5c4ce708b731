<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Result
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TB_Original = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TB_Translated = New System.Windows.Forms.TextBox()
        Me.P_Speak = New System.Windows.Forms.Panel()
        Me.PB_Play = New System.Windows.Forms.PictureBox()
        Me.PB_Pause = New System.Windows.Forms.PictureBox()
        Me.PB_Stop = New System.Windows.Forms.PictureBox()
        Me.PB_NoPlay = New System.Windows.Forms.PictureBox()
        Me.HB_Position = New System.Windows.Forms.HScrollBar()
        Me.CB_TraLang = New System.Windows.Forms.ComboBox()
        Me.T_Position = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.P_Speak.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TB_Original)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Text = "Original"
        '
        'TB_Original
        '
        Me.TB_Original.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Original.Multiline = True
        Me.TB_Original.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TB_Original.Name = "TB_Original"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TB_Translated)
        Me.TabPage2.Controls.Add(Me.P_Speak)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Text = "Translation"
        '
        'TB_Translated
        '
        Me.TB_Translated.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Translated.Multiline = True
        Me.TB_Translated.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TB_Translated.Name = "TB_Translated"
        '
        'P_Speak
        '
        Me.P_Speak.Controls.Add(Me.PB_Play)
        Me.P_Speak.Controls.Add(Me.PB_Pause)
        Me.P_Speak.Controls.Add(Me.PB_Stop)
        Me.P_Speak.Controls.Add(Me.PB_NoPlay)
        Me.P_Speak.Controls.Add(Me.HB_Position)
        Me.P_Speak.Controls.Add(Me.CB_TraLang)
        Me.P_Speak.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.P_Speak.Name = "P_Speak"
        Me.P_Speak.Size = New System.Drawing.Size(352, 30)
        '
        'PB_Play
        '
        Me.PB_Play.AccessibleName = "Play"
        Me.PB_Play.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_Play.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_Play.Location = New System.Drawing.Point(3, 3)
        Me.PB_Play.Name = "PB_Play"
        Me.PB_Play.Size = New System.Drawing.Size(50, 24)
        '
        'PB_Pause
        '
        Me.PB_Pause.AccessibleName = "Pause"
        Me.PB_Pause.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_Pause.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_Pause.Location = New System.Drawing.Point(3, 3)
        Me.PB_Pause.Name = "PB_Pause"
        Me.PB_Pause.Size = New System.Drawing.Size(50, 24)
        Me.PB_Pause.Visible = False
        '
        'PB_Stop
        '
        Me.PB_Stop.AccessibleName = "Stop"
        Me.PB_Stop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_Stop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PB_Stop.Location = New System.Drawing.Point(56, 3)
        Me.PB_Stop.Name = "PB_Stop"
        Me.PB_Stop.Size = New System.Drawing.Size(50, 24)
        Me.PB_Stop.Visible = False
        '
        'PB_NoPlay
        '
        Me.PB_NoPlay.AccessibleName = "No voice"
        Me.PB_NoPlay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB_NoPlay.Location = New System.Drawing.Point(3, 3)
        Me.PB_NoPlay.Name = "PB_NoPlay"
        Me.PB_NoPlay.Size = New System.Drawing.Size(60, 24)
        Me.PB_NoPlay.Visible = False
        '
        'HB_Position
        '
        Me.HB_Position.Location = New System.Drawing.Point(110, 6)
        Me.HB_Position.Name = "HB_Position"
        Me.HB_Position.Size = New System.Drawing.Size(110, 17)
        Me.HB_Position.Visible = False
        '
        'CB_TraLang
        '
        Me.CB_TraLang.Location = New System.Drawing.Point(226, 4)
        Me.CB_TraLang.Name = "CB_TraLang"
        Me.CB_TraLang.Size = New System.Drawing.Size(122, 21)
        '
        'T_Position
        '
        Me.T_Position.Interval = 200
        '
        'F_Result
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(360, 240)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "F_Result"
        Me.ShowInTaskbar = False
        Me.Text = "ClipBoard Translator"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.P_Speak.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TB_Original As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TB_Translated As System.Windows.Forms.TextBox
    Friend WithEvents P_Speak As System.Windows.Forms.Panel
    Friend WithEvents PB_Play As System.Windows.Forms.PictureBox
    Friend WithEvents PB_Pause As System.Windows.Forms.PictureBox
    Friend WithEvents PB_Stop As System.Windows.Forms.PictureBox
    Friend WithEvents PB_NoPlay As System.Windows.Forms.PictureBox
    Friend WithEvents HB_Position As System.Windows.Forms.HScrollBar
    Friend WithEvents CB_TraLang As System.Windows.Forms.ComboBox
    Friend WithEvents T_Position As System.Windows.Forms.Timer
End Class
