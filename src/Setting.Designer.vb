<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setting
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Setting))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CB_CopyInterval = New System.Windows.Forms.ComboBox()
        Me.CB_Startup = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CB_NotifClick = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CB_SpeakQuality = New System.Windows.Forms.ComboBox()
        Me.CB_SubTrans = New System.Windows.Forms.CheckBox()
        Me.GB_Sub = New System.Windows.Forms.GroupBox()
        Me.CB_TRA2_Show = New System.Windows.Forms.CheckBox()
        Me.CB_TRA2_Notifi = New System.Windows.Forms.CheckBox()
        Me.CB_TRA2_Copy = New System.Windows.Forms.CheckBox()
        Me.CB_TRN2_From = New System.Windows.Forms.ComboBox()
        Me.CB_TRA2_Speak = New System.Windows.Forms.CheckBox()
        Me.CB_TRN2_To = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CB_TRA1_Show = New System.Windows.Forms.CheckBox()
        Me.CB_TRA1_Notifi = New System.Windows.Forms.CheckBox()
        Me.CB_TRA1_Copy = New System.Windows.Forms.CheckBox()
        Me.CB_TRA1_Speak = New System.Windows.Forms.CheckBox()
        Me.CB_TRN1_From = New System.Windows.Forms.ComboBox()
        Me.CB_TRN1_To = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CB_Regist = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.B_Test = New System.Windows.Forms.Button()
        Me.L_Line1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TB_ClientSecret = New System.Windows.Forms.TextBox()
        Me.TB_ClientID = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GB_Sub.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.CB_CopyInterval)
        Me.TabPage2.Controls.Add(Me.CB_Startup)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.CB_NotifClick)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.CB_SpeakQuality)
        Me.TabPage2.Controls.Add(Me.CB_SubTrans)
        Me.TabPage2.Controls.Add(Me.GB_Sub)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CB_CopyInterval
        '
        resources.ApplyResources(Me.CB_CopyInterval, "CB_CopyInterval")
        Me.CB_CopyInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_CopyInterval.FormattingEnabled = True
        Me.CB_CopyInterval.Items.AddRange(New Object() {resources.GetString("CB_CopyInterval.Items"), resources.GetString("CB_CopyInterval.Items1"), resources.GetString("CB_CopyInterval.Items2"), resources.GetString("CB_CopyInterval.Items3"), resources.GetString("CB_CopyInterval.Items4"), resources.GetString("CB_CopyInterval.Items5"), resources.GetString("CB_CopyInterval.Items6"), resources.GetString("CB_CopyInterval.Items7")})
        Me.CB_CopyInterval.Name = "CB_CopyInterval"
        '
        'CB_Startup
        '
        resources.ApplyResources(Me.CB_Startup, "CB_Startup")
        Me.CB_Startup.Name = "CB_Startup"
        Me.CB_Startup.UseVisualStyleBackColor = True
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'CB_NotifClick
        '
        resources.ApplyResources(Me.CB_NotifClick, "CB_NotifClick")
        Me.CB_NotifClick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_NotifClick.FormattingEnabled = True
        Me.CB_NotifClick.Items.AddRange(New Object() {resources.GetString("CB_NotifClick.Items"), resources.GetString("CB_NotifClick.Items1"), resources.GetString("CB_NotifClick.Items2"), resources.GetString("CB_NotifClick.Items3")})
        Me.CB_NotifClick.Name = "CB_NotifClick"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'CB_SpeakQuality
        '
        resources.ApplyResources(Me.CB_SpeakQuality, "CB_SpeakQuality")
        Me.CB_SpeakQuality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_SpeakQuality.FormattingEnabled = True
        Me.CB_SpeakQuality.Items.AddRange(New Object() {resources.GetString("CB_SpeakQuality.Items"), resources.GetString("CB_SpeakQuality.Items1")})
        Me.CB_SpeakQuality.Name = "CB_SpeakQuality"
        '
        'CB_SubTrans
        '
        resources.ApplyResources(Me.CB_SubTrans, "CB_SubTrans")
        Me.CB_SubTrans.BackColor = System.Drawing.SystemColors.Window
        Me.CB_SubTrans.Name = "CB_SubTrans"
        Me.CB_SubTrans.UseVisualStyleBackColor = False
        '
        'GB_Sub
        '
        resources.ApplyResources(Me.GB_Sub, "GB_Sub")
        Me.GB_Sub.Controls.Add(Me.CB_TRA2_Show)
        Me.GB_Sub.Controls.Add(Me.CB_TRA2_Notifi)
        Me.GB_Sub.Controls.Add(Me.CB_TRA2_Copy)
        Me.GB_Sub.Controls.Add(Me.CB_TRN2_From)
        Me.GB_Sub.Controls.Add(Me.CB_TRA2_Speak)
        Me.GB_Sub.Controls.Add(Me.CB_TRN2_To)
        Me.GB_Sub.Controls.Add(Me.Label8)
        Me.GB_Sub.Name = "GB_Sub"
        Me.GB_Sub.TabStop = False
        '
        'CB_TRA2_Show
        '
        resources.ApplyResources(Me.CB_TRA2_Show, "CB_TRA2_Show")
        Me.CB_TRA2_Show.Name = "CB_TRA2_Show"
        Me.CB_TRA2_Show.UseVisualStyleBackColor = True
        '
        'CB_TRA2_Notifi
        '
        resources.ApplyResources(Me.CB_TRA2_Notifi, "CB_TRA2_Notifi")
        Me.CB_TRA2_Notifi.Name = "CB_TRA2_Notifi"
        Me.CB_TRA2_Notifi.UseVisualStyleBackColor = True
        '
        'CB_TRA2_Copy
        '
        resources.ApplyResources(Me.CB_TRA2_Copy, "CB_TRA2_Copy")
        Me.CB_TRA2_Copy.Name = "CB_TRA2_Copy"
        Me.CB_TRA2_Copy.UseVisualStyleBackColor = True
        '
        'CB_TRN2_From
        '
        resources.ApplyResources(Me.CB_TRN2_From, "CB_TRN2_From")
        Me.CB_TRN2_From.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TRN2_From.FormattingEnabled = True
        Me.CB_TRN2_From.Name = "CB_TRN2_From"
        Me.CB_TRN2_From.Sorted = True
        '
        'CB_TRA2_Speak
        '
        resources.ApplyResources(Me.CB_TRA2_Speak, "CB_TRA2_Speak")
        Me.CB_TRA2_Speak.Name = "CB_TRA2_Speak"
        Me.CB_TRA2_Speak.UseVisualStyleBackColor = True
        '
        'CB_TRN2_To
        '
        resources.ApplyResources(Me.CB_TRN2_To, "CB_TRN2_To")
        Me.CB_TRN2_To.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TRN2_To.FormattingEnabled = True
        Me.CB_TRN2_To.Name = "CB_TRN2_To"
        Me.CB_TRN2_To.Sorted = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.CB_TRA1_Show)
        Me.GroupBox1.Controls.Add(Me.CB_TRA1_Notifi)
        Me.GroupBox1.Controls.Add(Me.CB_TRA1_Copy)
        Me.GroupBox1.Controls.Add(Me.CB_TRA1_Speak)
        Me.GroupBox1.Controls.Add(Me.CB_TRN1_From)
        Me.GroupBox1.Controls.Add(Me.CB_TRN1_To)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CB_TRA1_Show
        '
        resources.ApplyResources(Me.CB_TRA1_Show, "CB_TRA1_Show")
        Me.CB_TRA1_Show.Name = "CB_TRA1_Show"
        Me.CB_TRA1_Show.UseVisualStyleBackColor = True
        '
        'CB_TRA1_Notifi
        '
        resources.ApplyResources(Me.CB_TRA1_Notifi, "CB_TRA1_Notifi")
        Me.CB_TRA1_Notifi.Name = "CB_TRA1_Notifi"
        Me.CB_TRA1_Notifi.UseVisualStyleBackColor = True
        '
        'CB_TRA1_Copy
        '
        resources.ApplyResources(Me.CB_TRA1_Copy, "CB_TRA1_Copy")
        Me.CB_TRA1_Copy.Name = "CB_TRA1_Copy"
        Me.CB_TRA1_Copy.UseVisualStyleBackColor = True
        '
        'CB_TRA1_Speak
        '
        resources.ApplyResources(Me.CB_TRA1_Speak, "CB_TRA1_Speak")
        Me.CB_TRA1_Speak.Name = "CB_TRA1_Speak"
        Me.CB_TRA1_Speak.UseVisualStyleBackColor = True
        '
        'CB_TRN1_From
        '
        resources.ApplyResources(Me.CB_TRN1_From, "CB_TRN1_From")
        Me.CB_TRN1_From.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TRN1_From.FormattingEnabled = True
        Me.CB_TRN1_From.Name = "CB_TRN1_From"
        Me.CB_TRN1_From.Sorted = True
        '
        'CB_TRN1_To
        '
        resources.ApplyResources(Me.CB_TRN1_To, "CB_TRN1_To")
        Me.CB_TRN1_To.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_TRN1_To.FormattingEnabled = True
        Me.CB_TRN1_To.Name = "CB_TRN1_To"
        Me.CB_TRN1_To.Sorted = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Controls.Add(Me.CB_Regist)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.LinkLabel2)
        Me.TabPage1.Controls.Add(Me.B_Test)
        Me.TabPage1.Controls.Add(Me.L_Line1)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.LinkLabel1)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TB_ClientSecret)
        Me.TabPage1.Controls.Add(Me.TB_ClientID)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CB_Regist
        '
        resources.ApplyResources(Me.CB_Regist, "CB_Regist")
        Me.CB_Regist.Name = "CB_Regist"
        Me.CB_Regist.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        '
        'B_Test
        '
        resources.ApplyResources(Me.B_Test, "B_Test")
        Me.B_Test.Name = "B_Test"
        Me.B_Test.UseVisualStyleBackColor = True
        '
        'L_Line1
        '
        resources.ApplyResources(Me.L_Line1, "L_Line1")
        Me.L_Line1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.L_Line1.Name = "L_Line1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TB_ClientSecret
        '
        resources.ApplyResources(Me.TB_ClientSecret, "TB_ClientSecret")
        Me.TB_ClientSecret.Name = "TB_ClientSecret"
        '
        'TB_ClientID
        '
        resources.ApplyResources(Me.TB_ClientID, "TB_ClientID")
        Me.TB_ClientID.Name = "TB_ClientID"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'LinkLabel3
        '
        resources.ApplyResources(Me.LinkLabel3, "LinkLabel3")
        Me.LinkLabel3.ActiveLinkColor = System.Drawing.Color.Blue
        Me.LinkLabel3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.LinkLabel3.LinkColor = System.Drawing.Color.Blue
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.UseCompatibleTextRendering = True
        Me.LinkLabel3.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'Setting
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "Setting"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GB_Sub.ResumeLayout(False)
        Me.GB_Sub.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TB_ClientSecret As System.Windows.Forms.TextBox
    Friend WithEvents TB_ClientID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents L_Line1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents B_Test As System.Windows.Forms.Button
    Friend WithEvents CB_TRN1_From As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CB_TRN1_To As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CB_TRN2_To As System.Windows.Forms.ComboBox
    Friend WithEvents CB_TRN2_From As System.Windows.Forms.ComboBox
    Friend WithEvents GB_Sub As System.Windows.Forms.GroupBox
    Friend WithEvents CB_SubTrans As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CB_TRA2_Notifi As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TRA2_Copy As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TRA2_Speak As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TRA1_Notifi As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TRA1_Copy As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TRA1_Speak As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CB_SpeakQuality As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CB_NotifClick As System.Windows.Forms.ComboBox
    Friend WithEvents CB_Startup As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents CB_TRA2_Show As System.Windows.Forms.CheckBox
    Friend WithEvents CB_TRA1_Show As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Regist As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CB_CopyInterval As System.Windows.Forms.ComboBox
End Class
