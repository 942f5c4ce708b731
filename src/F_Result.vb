Imports System.IO

''' <summary>
''' The result panel: the copied text, its translation, and playing the spoken translation.
''' </summary>
Public Class F_Result

    Private Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" ( _
            ByVal lpstrCommand As String, _
            ByVal lpstrReturnString As String, _
            ByVal uReturnLength As Integer, _
            ByVal hwndCallback As Integer) As Integer

    ' The same file that F_Main.GetSpeakData writes for SWay 1.
    Private ReadOnly wav As String = """" & Path.GetTempPath & "\TranslateSpeakData.wav"""

    ''' <summary>
    ''' The speak code of lang (field 1 of its S_LanguageCode line); "" when it has none or is
    ''' not listed.
    ''' </summary>
    Public Function CheckSpeak(ByVal lang As String) As String
        For Each L As String In Split(My.Settings.S_LanguageCode, vbCrLf)
            Dim L2() As String = Split(L, ",")
            If L2(0) = lang Then Return L2(1)
        Next
        Return ""
    End Function

    '再生（PanelReset後の初回は音声ファイルを作成）
    Public Sub PB_Play_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PB_Play.Click
        If PB_Play.Tag = "" Then
            F_Main.GetSpeakData(TB_Translated.Text, CheckSpeak(TB_Translated.Tag), 1)
            PB_Play.Tag = wav
        End If
        mciSendString("play " & wav, "", 0, 0)
        ShowPlaying(True)
        T_Position.Start()
    End Sub

    Public Sub PB_Pause_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PB_Pause.Click
        mciSendString("pause " & wav, "", 0, 0)
        ShowPlaying(False)
    End Sub

    Private Sub PB_Stop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PB_Stop.Click
        mciSendString("stop " & wav, "", 0, 0)
        ToStart()
    End Sub

    ' Playing shows Pause, Stop and the position; otherwise Play.
    Private Sub ShowPlaying(ByVal playing As Boolean)
        PB_Play.Visible = Not playing
        PB_Pause.Visible = playing
        PB_Stop.Visible = True
        HB_Position.Visible = True
    End Sub

    Private Sub ToStart()
        T_Position.Stop()
        mciSendString("seek " & wav & " to start", "", 0, 0)
        ShowPlaying(False)
        PB_Stop.Visible = False
        HB_Position.Visible = False
        HB_Position.Value = 0
    End Sub

    Private Function Status(ByVal item As String) As String
        Dim buf As String = Space(64)
        If mciSendString("status " & wav & " " & item, buf, Len(buf), 0) <> 0 Then Return ""
        Return Trim(Replace(buf, vbNullChar, " "))
    End Function

    '再生位置の表示（再生が終われば最初に戻す）
    Private Sub T_Position_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles T_Position.Tick
        Dim mode As String = Status("mode")
        If mode <> "playing" And mode <> "paused" Then
            ToStart()
            Exit Sub
        End If
        HB_Position.Maximum = Val(Status("length"))
        HB_Position.Value = Math.Min(Val(Status("position")), HB_Position.Maximum)
    End Sub

    ' No images here: each picture-box button shows its name.
    Private Sub PB_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles PB_Play.Paint, PB_Pause.Paint, PB_Stop.Paint, PB_NoPlay.Paint
        TextRenderer.DrawText(e.Graphics, sender.AccessibleName, Font, sender.ClientRectangle, ForeColor)
    End Sub
End Class
