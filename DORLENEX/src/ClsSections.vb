''' <summary>
''' Keeps a section's width and height as plain stored values, read and written through properties
''' without checks, and defines the SectionType shapes that DataType returns.
''' </summary>
Public Class ClsSection
    Private m_width As Single
    Private m_height As Single
    Private m_sectype As SectionType
    Public Property Width() As Single
        Get
            Return m_width
        End Get
        Set(ByVal value As Single)
            m_width = value
        End Set
    End Property
    Public Property Height() As Single
        Get
            Return m_height
        End Get
        Set(ByVal value As Single)
            m_height = value
        End Set
    End Property
    Public Function DataType(ByVal pos() As PointF) As SectionType
    End Function
    ''' <summary>
    ''' Square is listed first, so it has the value 0 and is what an unset SectionType holds.
    ''' </summary>
    Public Enum SectionType
        Square
        x1y1Triangle
        x2y1Triangle
        x2y2Triangle
        x1y2Triangle
    End Enum
End Class
Public Class ClsSections
End Class
