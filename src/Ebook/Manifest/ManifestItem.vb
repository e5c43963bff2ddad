' Carries one manifest entry as five read-write properties, each backed by its own private field.
' No setter validates, so callers may store any index, size, media type, href or properties text.
Namespace Ebook.Manifest
Public Class ManifestItem
    Public Property Index() As Integer
        Get
            Return m_Index
        End Get
        Set(ByVal value As Integer)
            m_Index = value
        End Set
    End Property
    ''' <summary>
    ''' Until set, the Integer fields read as 0 and the String fields as Nothing, so an unassigned
    ''' Size is 0 rather than a sentinel.
    ''' </summary>
    Private m_Index As Integer

    Public Property MediaType() As String
        Get
            Return m_MediaType
        End Get
        Set(ByVal value As String)
            m_MediaType = value
        End Set
    End Property
    Private m_MediaType As String


    Public Property Size() As Integer
        Get
            Return m_Size
        End Get
        Set(ByVal value As Integer)
            m_Size = value
        End Set
    End Property
    Private m_Size As Integer

    Public Property Href() As String
        Get
            Return m_Href
        End Get
        Set(ByVal value As String)
            m_Href = value
        End Set
    End Property
    Private m_Href As String

    Public Property Properties() As String
        Get
            Return m_Properties
        End Get
        Set(ByVal value As String)
            m_Properties = value
        End Set
    End Property
    Private m_Properties As String


End Class
End Namespace
