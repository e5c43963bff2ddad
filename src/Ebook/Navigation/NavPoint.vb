' Holds one navigation entry; Order defaults to 0 and the strings to Nothing.
Namespace Ebook.Navigation
Public Class NavPoint
    Public Property Order As Integer
    Public Property Label As String
    Public Property Href As String
    Public Property Identifier As String
End Class
End Namespace
