''' <summary>
''' An item of the language combo boxes: the language code, shown by its name.
''' </summary>
Public Class ComboItem
    Public ReadOnly ItemCode As String
    Private ReadOnly ItemText As String

    Public Sub New(ByVal code As String, ByVal text As String)
        ItemCode = code
        ItemText = text
    End Sub

    Public Overrides Function ToString() As String
        Return ItemText
    End Function
End Class
