<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Version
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
        Me.TB_Text = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TB_Text
        '
        Me.TB_Text.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TB_Text.Multiline = True
        Me.TB_Text.Name = "TB_Text"
        Me.TB_Text.ReadOnly = True
        Me.TB_Text.ScrollBars = System.Windows.Forms.ScrollBars.Both
        '
        'Version
        '
        Me.ClientSize = New System.Drawing.Size(420, 300)
        Me.Controls.Add(Me.TB_Text)
        Me.Name = "Version"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ClipBoard Translator"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TB_Text As System.Windows.Forms.TextBox
End Class
