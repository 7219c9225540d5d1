' Stand-in for Infragistics.Win (shared appearance, value-list and UI-element types) with .UltraWinScrollBar and .UltraWinTabs, written from its callers.
Imports System.Collections.Generic

Namespace Global.Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum HAlign
        [Default]
        Center
        Right
    End Enum

    Public Enum VAlign
        [Default]
        Middle
    End Enum

    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
        Dotted
        Etched
        InsetSoft
        Rounded1
    End Enum

    Public Enum UIElementButtonStyle
        [Default]
        Flat
        Button3D
        Borland
        WindowsVista
        WindowsVistaButton
        WindowsXPCommandButton
        WindowsXPToolbarButton
    End Enum

    Public Enum GradientStyle
        [Default]
        Horizontal
    End Enum

    Public Enum EmbeddableElementDisplayStyle
        [Default]
        OfficeXP
    End Enum

    ''' <summary>How a control or an item looks: colours, image and text alignment.</summary>
    Public Class Appearance
        Private _image As Object
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property TextHAlign As HAlign
        Public Property TextVAlign As VAlign

        ''' <summary>An Image, or an index/key into the owner's image list.</summary>
        Public Property Image As Object
            Get
                Return _image
            End Get
            Set(ByVal value As Object)
                _image = value
            End Set
        End Property

        ''' <summary>The image when it is a real picture, else Nothing.</summary>
        Friend Function GetImage(ByVal images As ImageList) As Image
            If TypeOf _image Is Image Then Return DirectCast(_image, Image)
            If images Is Nothing OrElse _image Is Nothing Then Return Nothing
            If TypeOf _image Is Integer Then
                Dim i As Integer = CInt(_image)
                If i >= 0 AndAlso i < images.Images.Count Then Return images.Images(i)
            ElseIf TypeOf _image Is String AndAlso images.Images.ContainsKey(CStr(_image)) Then
                Return images.Images(CStr(_image))
            End If
            Return Nothing
        End Function

        ''' <summary>Puts the colours that are set on a WinForms control.</summary>
        Friend Sub ApplyTo(ByVal c As Control)
            If c Is Nothing Then Return
            If Not BackColor.IsEmpty Then c.BackColor = BackColor
            If Not ForeColor.IsEmpty Then c.ForeColor = ForeColor
        End Sub
    End Class

    ''' <summary>One entry of a value list: the value stored and the text shown.</summary>
    Public Class ValueListItem
        Private _displayText As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal dataValue As Object)
            Me.DataValue = dataValue
        End Sub

        Public Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            _displayText = displayText
        End Sub

        Public Property DataValue As Object
        Public Property Tag As Object
        Public Property Appearance As Appearance

        ''' <summary>The text shown; the value itself when no text is set.</summary>
        Public Property DisplayText As String
            Get
                If String.IsNullOrEmpty(_displayText) Then
                    If DataValue Is Nothing Then Return ""
                    Return DataValue.ToString()
                End If
                Return _displayText
            End Get
            Set(ByVal value As String)
                _displayText = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return DisplayText
        End Function

        Public Sub Dispose()
            OnDispose()
        End Sub

        Protected Overridable Sub OnDispose()
        End Sub
    End Class

    Public Class ValueListItemsCollection
        Inherits System.Collections.ObjectModel.Collection(Of ValueListItem)

        Public Overloads Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
            Dim item As New ValueListItem(dataValue, displayText)
            Add(item)
            Return item
        End Function

        Public Overloads Function Add(ByVal dataValue As Object) As ValueListItem
            Dim item As New ValueListItem(dataValue)
            Add(item)
            Return item
        End Function

        Public Sub AddRange(ByVal items() As ValueListItem)
            For Each i As ValueListItem In items
                Add(i)
            Next
        End Sub

        ''' <summary>The first item holding this value, or Nothing.</summary>
        Friend Function FindByValue(ByVal dataValue As Object) As ValueListItem
            For Each i As ValueListItem In Me
                If Object.Equals(i.DataValue, dataValue) Then Return i
                If i.DataValue IsNot Nothing AndAlso dataValue IsNot Nothing AndAlso i.DataValue.ToString() = dataValue.ToString() Then Return i
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>A list of value/text pairs that an editor or grid column offers.</summary>
    Public Class ValueList
        Private ReadOnly _items As New ValueListItemsCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal key As Integer)
        End Sub

        Public Property Key As String
        Public Property DropDownListMinWidth As Integer
        Public Property SelectedItem As ValueListItem

        Public ReadOnly Property ValueListItems As ValueListItemsCollection
            Get
                Return _items
            End Get
        End Property
    End Class

    ''' <summary>A part of a control under the mouse (header, scroll bar, cell...).</summary>
    Public Class UIElement
        Private ReadOnly _contexts As New List(Of Object)

        ''' <summary>An element that stands for the given objects (its row, cell, column...).</summary>
        Public Sub New(ByVal ParamArray contexts() As Object)
            For Each c As Object In contexts
                If c IsNot Nothing Then _contexts.Add(c)
            Next
        End Sub


        ''' <summary>The object of the given type that this element stands for, or Nothing.</summary>
        Public Function GetContext(ByVal type As Type) As Object
            For Each c As Object In _contexts
                If type.IsInstanceOfType(c) Then Return c
            Next
            Return Nothing
        End Function
    End Class

    Public Class UIElementEventArgs
        Inherits EventArgs
        Private ReadOnly _element As UIElement

        Public Sub New(ByVal element As UIElement)
            _element = element
        End Sub

        Public ReadOnly Property Element As UIElement
            Get
                Return _element
            End Get
        End Property
    End Class

End Namespace

Namespace Global.Infragistics.Win.UltraWinScrollBar

    ''' <summary>The scroll-bar part of a control.</summary>
    Public Class ScrollBarUIElement
        Inherits Infragistics.Win.UIElement
    End Class

End Namespace

Namespace Global.Infragistics.Win.UltraWinTabs

    Public Enum TabOrientation
        [Default]
        TopLeft
        BottomLeft
    End Enum

    Public Enum TabStyle
        [Default]
        VisualStudio
    End Enum

    Public Enum TabLayoutStyle
        [Default]
        MultiRowFixed
    End Enum

End Namespace
