''' <summary>
''' Values shared by the forms: the service token and credentials, the unregistered quota's
''' counters and the state of the double-copy check.
''' </summary>
Public Module Common
    Public token As String = ""
    Public Client_ID As String = "YOUR_CLIENT_ID"
    Public Client_Secret As String = "YOUR_CLIENT_SECRET"

    ' "date,times,characters" of the unregistered quota, kept across restarts.
    Public RunInfo As String = IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ClipBoardTranslator")).FullName, "RunInfo.txt")
    Public RunDay As String = CStr(Today)
    Public RunTimes As Integer = 0
    Public RunCharacter As Integer = 0

    ' False only between the program's own Clipboard.SetText and the notification it causes.
    Public CCopy As Boolean = True
    Public ClpBrd As String = ""
    Public CopyTime As Integer = 0
    Public CopyRunTime As Integer = 0
End Module
