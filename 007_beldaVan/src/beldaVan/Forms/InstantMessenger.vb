' Holds the layout of a message panel, namely a background image and the two rectangles for its
' title and text areas, as plain properties with no drawing or validation.
Imports System.Drawing

Namespace beldaVan.Forms
    Public Class InstantMessenger
        Private _image As Image
        ''' <summary>
        ''' Rectangle is a structure, so each getter returns a copy; to change an area, assign a
        ''' whole new Rectangle through its setter.
        ''' </summary>
        Private _rectText, _rectTitle As Rectangle
        Public Property TitleRectangle() As Rectangle
            Get
                Return _rectTitle
            End Get
            Set(ByVal value As Rectangle)
                _rectTitle = value
            End Set
        End Property
        Public Property Background() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
            End Set
        End Property
        Public Property TextRectangle() As Rectangle
            Get
                Return _rectText
            End Get
            Set(ByVal value As Rectangle)
                _rectText = value
            End Set
        End Property
    End Class


End Namespace
