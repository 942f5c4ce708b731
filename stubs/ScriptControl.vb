' Stand-in for the COM ScriptControl (MSScriptControl) that F_Main.URLChange creates: there is
' no COM here, so CreateObject("MSScriptControl.ScriptControl") finds this class by its ProgId.
' It offers what URLChange uses: Language, CodeObject and JScript's encodeURIComponent.
<Runtime.InteropServices.ProgId("MSScriptControl.ScriptControl")>
Public Class ScriptControl
    Public Property Language As String

    Public ReadOnly Property CodeObject As Object
        Get
            Return Me
        End Get
    End Property

    ' UTF-8 percent-encoding of everything but letters, digits and -_.!~*'()
    ' (VB's Replace hands on Nothing for an empty text).
    Public Function encodeURIComponent(ByVal uri As String) As String
        Dim sb As New Text.StringBuilder()
        For Each b As Byte In Text.Encoding.UTF8.GetBytes(If(uri, ""))
            Dim c As Char = ChrW(b)
            If (b < 128 AndAlso Char.IsLetterOrDigit(c)) OrElse "-_.!~*'()".IndexOf(c) >= 0 Then
                sb.Append(c)
            Else
                sb.Append("%" & b.ToString("X2"))
            End If
        Next
        Return sb.ToString()
    End Function
End Class
