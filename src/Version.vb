''' <summary>
''' Shows the text of a newer version, from the update check.
''' </summary>
Public Class Version
End Class
