Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F_Main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F_Main))
        Me.CMS_Menu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TSMI_Enable = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Mute = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMI_Setting = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSM_CheckUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSMI_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.T_Token = New System.Windows.Forms.Timer(Me.components)
        Me.BW_GetToken = New System.ComponentModel.BackgroundWorker()
        Me.TaskMenu = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.T_Chain = New System.Windows.Forms.Timer(Me.components)
        Me.CMS_Menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'CMS_Menu
        '
        Me.CMS_Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSMI_Enable, Me.TSMI_Mute, Me.ToolStripSeparator1, Me.TSMI_Setting, Me.TSM_CheckUpdates, Me.TSMI_Exit})
        Me.CMS_Menu.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.CMS_Menu, "CMS_Menu")
        '
        'TSMI_Enable
        '
        Me.TSMI_Enable.Checked = True
        Me.TSMI_Enable.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSMI_Enable.Name = "TSMI_Enable"
        resources.ApplyResources(Me.TSMI_Enable, "TSMI_Enable")
        '
        'TSMI_Mute
        '
        Me.TSMI_Mute.Name = "TSMI_Mute"
        resources.ApplyResources(Me.TSMI_Mute, "TSMI_Mute")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'TSMI_Setting
        '
        Me.TSMI_Setting.Name = "TSMI_Setting"
        resources.ApplyResources(Me.TSMI_Setting, "TSMI_Setting")
        '
        'TSM_CheckUpdates
        '
        Me.TSM_CheckUpdates.Name = "TSM_CheckUpdates"
        resources.ApplyResources(Me.TSM_CheckUpdates, "TSM_CheckUpdates")
        '
        'TSMI_Exit
        '
        Me.TSMI_Exit.Name = "TSMI_Exit"
        resources.ApplyResources(Me.TSMI_Exit, "TSMI_Exit")
        '
        'T_Token
        '
        Me.T_Token.Enabled = True
        Me.T_Token.Interval = 580000
        '
        'TaskMenu
        '
        Me.TaskMenu.ContextMenuStrip = Me.CMS_Menu
        resources.ApplyResources(Me.TaskMenu, "TaskMenu")
        '
        'T_Chain
        '
        Me.T_Chain.Interval = 60000
        '
        'F_Main
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "F_Main"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.CMS_Menu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CMS_Menu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents T_Token As System.Windows.Forms.Timer
    Friend WithEvents BW_GetToken As System.ComponentModel.BackgroundWorker
    Friend WithEvents TaskMenu As System.Windows.Forms.NotifyIcon
    Friend WithEvents TSMI_Setting As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Exit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSMI_Enable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMI_Mute As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSM_CheckUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents T_Chain As System.Windows.Forms.Timer

End Class
