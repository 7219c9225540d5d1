' Stand-in for the OLE font and picture objects (stdole IFontDisp, IPictureDisp) the ActiveX control passes to its host.

Namespace BrileRix.StandIn

    ''' <summary>
    ''' An OLE font over a System.Drawing.Font: reading gives the font's values, writing makes a new font.
    ''' </summary>
    Public Class FontDisp
        Implements stdole.IFontDisp

        Private _font As Font

        Public Sub New(ByVal font As Font)
            _font = font
        End Sub

        Public ReadOnly Property Font() As Font
            Get
                Return _font
            End Get
        End Property

        ''' <summary>
        ''' The System.Drawing.Font an OLE font describes; Nothing for Nothing.
        ''' </summary>
        Public Shared Function ToFont(ByVal aFont As stdole.IFontDisp) As Font
            If aFont Is Nothing Then Return Nothing
            Dim asDisp As FontDisp = TryCast(aFont, FontDisp)
            If asDisp IsNot Nothing Then Return asDisp.Font
            Dim style As FontStyle = FontStyle.Regular
            If aFont.Bold Then style = style Or FontStyle.Bold
            If aFont.Italic Then style = style Or FontStyle.Italic
            If aFont.Underline Then style = style Or FontStyle.Underline
            If aFont.Strikethrough Then style = style Or FontStyle.Strikeout
            Return New Font(aFont.Name, CSng(aFont.Size), style, GraphicsUnit.Point, CByte(aFont.Charset And &HFF))
        End Function

        Private Sub SetStyle(ByVal style As FontStyle, ByVal value As Boolean)
            Dim newStyle As FontStyle = If(value, _font.Style Or style, _font.Style And Not style)
            _font = New Font(_font.FontFamily, _font.SizeInPoints, newStyle, GraphicsUnit.Point, _font.GdiCharSet)
        End Sub

        Public Property Name() As String Implements stdole.IFontDisp.Name
            Get
                Return _font.Name
            End Get
            Set(ByVal value As String)
                _font = New Font(value, _font.SizeInPoints, _font.Style, GraphicsUnit.Point, _font.GdiCharSet)
            End Set
        End Property

        Public Property Size() As Decimal Implements stdole.IFontDisp.Size
            Get
                Return CDec(_font.SizeInPoints)
            End Get
            Set(ByVal value As Decimal)
                _font = New Font(_font.FontFamily, CSng(value), _font.Style, GraphicsUnit.Point, _font.GdiCharSet)
            End Set
        End Property

        Public Property Bold() As Boolean Implements stdole.IFontDisp.Bold
            Get
                Return _font.Bold
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Bold, value)
            End Set
        End Property

        Public Property Italic() As Boolean Implements stdole.IFontDisp.Italic
            Get
                Return _font.Italic
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Italic, value)
            End Set
        End Property

        Public Property Underline() As Boolean Implements stdole.IFontDisp.Underline
            Get
                Return _font.Underline
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Underline, value)
            End Set
        End Property

        Public Property Strikethrough() As Boolean Implements stdole.IFontDisp.Strikethrough
            Get
                Return _font.Strikeout
            End Get
            Set(ByVal value As Boolean)
                SetStyle(FontStyle.Strikeout, value)
            End Set
        End Property

        Public Property Weight() As Short Implements stdole.IFontDisp.Weight
            Get
                Return If(_font.Bold, 700S, 400S)
            End Get
            Set(ByVal value As Short)
                SetStyle(FontStyle.Bold, value >= 600)
            End Set
        End Property

        Public Property Charset() As Short Implements stdole.IFontDisp.Charset
            Get
                Return _font.GdiCharSet
            End Get
            Set(ByVal value As Short)
                _font = New Font(_font.FontFamily, _font.SizeInPoints, _font.Style, GraphicsUnit.Point, CByte(value And &HFF))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' An OLE picture over a System.Drawing.Image; sizes are in HIMETRIC as OLE gives them. There are
    ''' no GDI handles here.
    ''' </summary>
    Public Class PictureDisp
        Implements stdole.IPictureDisp

        Private ReadOnly _image As System.Drawing.Image

        Public Sub New(ByVal image As System.Drawing.Image)
            _image = image
        End Sub

        Public ReadOnly Property Image() As System.Drawing.Image
            Get
                Return _image
            End Get
        End Property

        Public ReadOnly Property Handle() As Integer Implements stdole.IPictureDisp.Handle
            Get
                Throw New NotSupportedException("No GDI handles here.")
            End Get
        End Property

        Public Property hPal() As Integer Implements stdole.IPictureDisp.hPal
            Get
                Throw New NotSupportedException("No GDI palettes here.")
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException("No GDI palettes here.")
            End Set
        End Property

        Public ReadOnly Property Type() As Short Implements stdole.IPictureDisp.Type
            Get
                Return 1S
            End Get
        End Property

        Public ReadOnly Property Width() As Integer Implements stdole.IPictureDisp.Width
            Get
                Return CInt(_image.Width * 2540.0 / _image.HorizontalResolution)
            End Get
        End Property

        Public ReadOnly Property Height() As Integer Implements stdole.IPictureDisp.Height
            Get
                Return CInt(_image.Height * 2540.0 / _image.VerticalResolution)
            End Get
        End Property

        Public Sub Render(ByVal hdc As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal cxSrc As Integer, ByVal cySrc As Integer, ByVal prcWBounds As IntPtr) Implements stdole.IPictureDisp.Render
            Throw New NotSupportedException("No GDI device contexts here.")
        End Sub
    End Class

End Namespace
