''' <summary>
''' Asks whether a copied web address is opened through the web page translator.
''' </summary>
Public Class F_URL
End Class
