Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports beldaVan.Constants.DataProviderConstants
Imports beldaVan.Common.Helper
Imports beldaVan

Namespace Transport
	Partial Public Class TabList
        Inherits beldaVan.Transport.Base
        Implements IConvertible


#Region "Properties"

        ''' <summary>
        ''' XmlSerializer fills this record by calling the public setters. Loading a document
        ''' therefore runs PropertyChange, sets _IsDirty and calls Validate once for each attribute
        ''' whose value differs from what the field held after construction. For example,
        ''' HoverFontPadLeft="0" on a fresh instance triggers none of these, while
        ''' HoverFontPadLeft="4" triggers all three. The name given to XmlAttribute is the name used
        ''' in stored XML. If it is renamed, existing documents still load, but this field keeps its
        ''' initial value.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("HoverFontPadLeft")> _
        Public Property HoverFontPadLeft() As Integer
            Get
                ' The getter returns the stored field with no conversion and no side effects, so a
                ' PropertyChange handler or Validate can read any property here without
                ' re-entering a setter.
                Return _HoverFontPadLeft
            End Get
            Set(ByVal value As Integer)
                ' Only a value that differs from the stored one counts as a change. Assigning the
                ' same number again calls no PropertyChange, skips Validate and leaves _IsDirty as
                ' it is. Nothing in this setter ever sets _IsDirty back to False.
                If value <> _HoverFontPadLeft Then
                    ' bcancel starts as False on every call, so the change is applied unless
                    ' PropertyChange sets it to True.
                    Dim bcancel As Boolean = False
                    ' PropertyChange runs before the field is written. A handler that reads the
                    ' property through the getter still sees the old value, and it also receives
                    ' both the new and the old value as arguments. If bcancel is set there, the
                    ' field, _IsDirty and validation are all left as they were.
                    PropertyChange(Me, "HoverFontPadLeft", value, _HoverFontPadLeft, bcancel)
                    ' A handler that assigns a different value to this same property re-enters the
                    ' setter before the field is written. Whatever that nested call stores is then
                    ' overwritten by this outer value, and Validate runs once for each call that
                    ' completes.
                    If Not bcancel Then
                        ' _IsDirty is set before the new value is stored and before Validate runs.
                        ' If Validate throws, the record is already marked dirty and already holds
                        ' the new value. The exception reaches the caller of the setter.
                        _IsDirty = True
                        ' _IsDirty is one flag for the whole record, not one per property. After
                        ' this write a caller can tell that something changed, but not which
                        ' attribute changed.
                        _HoverFontPadLeft = value
                        ' Validate runs after every accepted change, one property at a time,
                        ' including changes made during deserialization. While a document is
                        ' loading it therefore sees a partly filled record, in which attributes
                        ' not yet read still hold their initial values.
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Description is given an empty string on this and every other property in this region, so
        ''' tools that show ComponentModel descriptions, such as a property grid, show no text for
        ''' them.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("HoverFontStyle")> _
        Public Property HoverFontStyle() As String
            Get
                ' The string comes back exactly as stored. Nothing here trims it, changes its case
                ' or checks its content.
                Return _HoverFontStyle
            End Get
            Set(ByVal value As String)
                ' VB string comparison treats Nothing and "" as equal, so assigning "" to a
                ' property that holds Nothing, or the reverse, is ignored. No PropertyChange call
                ' is made, _IsDirty is not set and Validate does not run. The stored form stays as
                ' it was, and that shows on save: XmlSerializer writes no attribute for a Nothing
                ' string but writes "" as an empty attribute.
                If value <> _HoverFontStyle Then
                    ' Values that differ only by surrounding spaces, such as " italic" and
                    ' "italic", count as different. Each assignment between them reaches
                    ' PropertyChange and marks the record dirty.
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "HoverFontStyle", value, _HoverFontStyle, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _HoverFontStyle = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' HoverFontPadRight has its own field, apart from HoverFontPadLeft. Setting both one after
        ''' the other runs Validate twice, and the first run sees only the left value as new.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("HoverFontPadRight")> _
        Public Property HoverFontPadRight() As Integer
            Get
                Return _HoverFontPadRight
            End Get
            Set(ByVal value As Integer)
                ' The Integer comparison is exact. Assigning 0 when the field holds 0 is ignored,
                ' while assigning -1 is a change that reaches PropertyChange.
                If value <> _HoverFontPadRight Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "HoverFontPadRight", value, _HoverFontPadRight, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _HoverFontPadRight = value
                        ' Validate receives no arguments, so from what this call passes it cannot
                        ' tell which property changed. It is run against the whole record after
                        ' each accepted assignment.
                        Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), _
        XmlAttribute("ZIndex")> _
        Public Property ZIndex() As Integer
            Get
                Return _ZIndex
            End Get
            Set(ByVal value As Integer)
                ' No range is enforced here. Zero and negative values are stored exactly as given,
                ' and any limit can only come from Validate or from a PropertyChange handler that
                ' cancels.
                If value <> _ZIndex Then
                    Dim bcancel As Boolean = False
                    ' The new value comes before the old one in the arguments. For a move from 3
                    ' to 10 the handler receives 10 and then 3, while the field still holds 3.
                    PropertyChange(Me, "ZIndex", value, _ZIndex, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _ZIndex = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' An XML value for this attribute that is not a whole number in Int32 range, such as "2.5"
        ''' or "3000000000", makes XmlSerializer throw while reading. This setter is never reached
        ''' with such a value.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("DividerHeight")> _
        Public Property DividerHeight() As Integer
            Get
                Return _DividerHeight
            End Get
            Set(ByVal value As Integer)
                If value <> _DividerHeight Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "DividerHeight", value, _DividerHeight, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _DividerHeight = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Any text is accepted as the colour. No format such as a leading # or a named colour is
        ''' checked here, and the text is kept exactly as written.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("DividerColor")> _
        Public Property DividerColor() As String
            Get
                Return _DividerColor
            End Get
            Set(ByVal value As String)
                If value <> _DividerColor Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "DividerColor", value, _DividerColor, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _DividerColor = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Effect is a plain Integer, not an enum, so XmlSerializer reads and writes it as a
        ''' number. Any Int32 value is stored, including ones no reader of the property handles.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("Effect")> _
        Public Property Effect() As Integer
            Get
                Return _Effect
            End Get
            Set(ByVal value As Integer)
                If value <> _Effect Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "Effect", value, _Effect, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _Effect = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like Effect, the mode is held as a bare number. What each number means is decided by the
        ''' code that reads ExpandMode, not by this setter.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("ExpandMode")> _
        Public Property ExpandMode() As Integer
            Get
                Return _ExpandMode
            End Get
            Set(ByVal value As Integer)
                If value <> _ExpandMode Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "ExpandMode", value, _ExpandMode, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _ExpandMode = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The image reference is stored as given. This setter does not check that a path or URL
        ''' exists or can be loaded.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("ButtonBackgroundImage")> _
        Public Property ButtonBackgroundImage() As String
            Get
                Return _ButtonBackgroundImage
            End Get
            Set(ByVal value As String)
                If value <> _ButtonBackgroundImage Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "ButtonBackgroundImage", value, _ButtonBackgroundImage, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _ButtonBackgroundImage = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' This field is separate from ButtonBackgroundImage, and setting one leaves the other
        ''' unchanged. An empty value here is not replaced by the normal image anywhere in this
        ''' code.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("SelectButtonBackgroundImage")> _
        Public Property SelectButtonBackgroundImage() As String
            Get
                Return _SelectButtonBackgroundImage
            End Get
            Set(ByVal value As String)
                If value <> _SelectButtonBackgroundImage Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "SelectButtonBackgroundImage", value, _SelectButtonBackgroundImage, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _SelectButtonBackgroundImage = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer reads this attribute with the xs:boolean rules, which accept "true",
        ''' "false", "1" and "0". Other text, such as "yes", makes deserialization throw before the
        ''' setter runs.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("FollowYScroll")> _
        Public Property FollowYScroll() As Boolean
            Get
                Return _FollowYScroll
            End Get
            Set(ByVal value As Boolean)
                ' For a Boolean the only possible change is a flip. Setting True while the field
                ' already holds True is ignored like any other repeated value.
                If value <> _FollowYScroll Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "FollowYScroll", value, _FollowYScroll, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _FollowYScroll = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' No characters are checked, so a prefix that contains spaces or symbols is stored as
        ''' given and passed to PropertyChange unchanged.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("GenPrefix")> _
        Public Property GenPrefix() As String
            Get
                Return _GenPrefix
            End Get
            Set(ByVal value As String)
                If value <> _GenPrefix Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "GenPrefix", value, _GenPrefix, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _GenPrefix = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' SectionHeight keeps no link to DividerHeight, so either can change without the other.
        ''' Zero and negative heights are accepted like any other Integer.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("SectionHeight")> _
        Public Property SectionHeight() As Integer
            Get
                Return _SectionHeight
            End Get
            Set(ByVal value As Integer)
                If value <> _SectionHeight Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "SectionHeight", value, _SectionHeight, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _SectionHeight = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each BHover property keeps its own backing field, separate from the Hover property with
        ''' the same suffix. For example, BHoverFontPadLeft and HoverFontPadLeft can hold different
        ''' values.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontAlign")> _
        Public Property BHoverFontAlign() As Integer
            Get
                Return _BHoverFontAlign
            End Get
            Set(ByVal value As Integer)
                If value <> _BHoverFontAlign Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontAlign", value, _BHoverFontAlign, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontAlign = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' When a PropertyChange handler cancels, no error is raised and the old colour stays. A
        ''' caller that assigns and then reads back sees the unchanged colour as the only sign that
        ''' the change was refused.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontColor")> _
        Public Property BHoverFontColor() As String
            Get
                Return _BHoverFontColor
            End Get
            Set(ByVal value As String)
                If value <> _BHoverFontColor Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontColor", value, _BHoverFontColor, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontColor = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A font-family list such as "Arial, sans-serif" is one string here. It is neither split
        ''' nor checked, so reordering the names counts as a change.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontFamily")> _
        Public Property BHoverFontFamily() As String
            Get
                Return _BHoverFontFamily
            End Get
            Set(ByVal value As String)
                If value <> _BHoverFontFamily Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontFamily", value, _BHoverFontFamily, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontFamily = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The size is text, not a number. "12px" and "12pt" are stored as written, and "12" and
        ''' "12.0" count as different values.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontSize")> _
        Public Property BHoverFontSize() As String
            Get
                Return _BHoverFontSize
            End Get
            Set(ByVal value As String)
                If value <> _BHoverFontSize Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontSize", value, _BHoverFontSize, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontSize = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The weight is also text, so "bold" and "700" are different values to this comparison and
        ''' each assignment between them raises PropertyChange.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontWeight")> _
        Public Property BHoverFontWeight() As String
            Get
                Return _BHoverFontWeight
            End Get
            Set(ByVal value As String)
                If value <> _BHoverFontWeight Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontWeight", value, _BHoverFontWeight, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontWeight = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Unlike BHoverFontSize, this padding is an Integer. An XML value with a unit, such as
        ''' "4px", cannot be read into it and makes deserialization throw.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontPadLeft")> _
        Public Property BHoverFontPadLeft() As Integer
            Get
                Return _BHoverFontPadLeft
            End Get
            Set(ByVal value As Integer)
                If value <> _BHoverFontPadLeft Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontPadLeft", value, _BHoverFontPadLeft, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontPadLeft = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' This style is kept apart from HoverFontStyle. The two can hold different styles, and
        ''' each change raises PropertyChange under its own name.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontStyle")> _
        Public Property BHoverFontStyle() As String
            Get
                Return _BHoverFontStyle
            End Get
            Set(ByVal value As String)
                If value <> _BHoverFontStyle Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontStyle", value, _BHoverFontStyle, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontStyle = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A shared handler can tell this property from BHoverFontPadLeft only by the name string,
        ''' because both pass Integer values of the same kind.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BHoverFontPadRight")> _
        Public Property BHoverFontPadRight() As Integer
            Get
                Return _BHoverFontPadRight
            End Get
            Set(ByVal value As Integer)
                If value <> _BHoverFontPadRight Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BHoverFontPadRight", value, _BHoverFontPadRight, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BHoverFontPadRight = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' IsEdit is an Integer rather than a Boolean. Values such as 2 or -1 are stored as given,
        ''' and a move from 1 to 2 counts as a change.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("IsEdit")> _
        Public Property IsEdit() As Integer
            Get
                Return _IsEdit
            End Get
            Set(ByVal value As Integer)
                If value <> _IsEdit Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "IsEdit", value, _IsEdit, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _IsEdit = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Validate runs after a border colour change even when no other property changed. A
        ''' Validate that checks the whole record can therefore fail here because of a value set
        ''' earlier on another property.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("BorderColor")> _
        Public Property BorderColor() As String
            Get
                Return _BorderColor
            End Get
            Set(ByVal value As String)
                If value <> _BorderColor Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "BorderColor", value, _BorderColor, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _BorderColor = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' A class list such as "tabs main" is kept as one string. Class names are not split,
        ''' sorted or deduplicated, so "a b" and "b a" count as different values.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("CssClass")> _
        Public Property CssClass() As String
            Get
                Return _CssClass
            End Get
            Set(ByVal value As String)
                If value <> _CssClass Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "CssClass", value, _CssClass, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _CssClass = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' DefaultTabCssOff and DefaultTabCssOn are set one at a time. Loading both from XML, or
        ''' setting both in code, runs Validate twice, and the first run sees one new value beside
        ''' the other's old one.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("DefaultTabCssOff")> _
        Public Property DefaultTabCssOff() As String
            Get
                Return _DefaultTabCssOff
            End Get
            Set(ByVal value As String)
                If value <> _DefaultTabCssOff Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "DefaultTabCssOff", value, _DefaultTabCssOff, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _DefaultTabCssOff = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' With Off holding "off" and On holding "on", assigning "x" to each in turn calls
        ''' PropertyChange twice, once under each name. _IsDirty is already True after the first
        ''' assignment.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("DefaultTabCssOn")> _
        Public Property DefaultTabCssOn() As String
            Get
                Return _DefaultTabCssOn
            End Get
            Set(ByVal value As String)
                If value <> _DefaultTabCssOn Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "DefaultTabCssOn", value, _DefaultTabCssOn, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _DefaultTabCssOn = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The item classes are stored apart from the tab classes. Changing DefaultItemCssOff
        ''' copies nothing into DefaultTabCssOff, and the reverse is also true.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("DefaultItemCssOff")> _
        Public Property DefaultItemCssOff() As String
            Get
                Return _DefaultItemCssOff
            End Get
            Set(ByVal value As String)
                If value <> _DefaultItemCssOff Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "DefaultItemCssOff", value, _DefaultItemCssOff, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _DefaultItemCssOff = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' DefaultItemCssOn has no tie to DefaultItemCssOff here, so both can hold the same class
        ''' name and neither setter compares them.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("DefaultItemCssOn")> _
        Public Property DefaultItemCssOn() As String
            Get
                Return _DefaultItemCssOn
            End Get
            Set(ByVal value As String)
                If value <> _DefaultItemCssOn Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "DefaultItemCssOn", value, _DefaultItemCssOn, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _DefaultItemCssOn = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The position is a bare Integer with no range check. Any value, including negative ones,
        ''' is stored and reaches Validate.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("IconPosition")> _
        Public Property IconPosition() As Integer
            Get
                Return _IconPosition
            End Get
            Set(ByVal value As Integer)
                If value <> _IconPosition Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "IconPosition", value, _IconPosition, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _IconPosition = value
                        Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The scroll mode is stored apart from FollowYScroll. The two can be set in any
        ''' combination, and neither setter reads the other's field.
        ''' </summary>
        <System.ComponentModel.Description(""), _
        XmlAttribute("ScrollMode")> _
        Public Property ScrollMode() As Integer
            Get
                Return _ScrollMode
            End Get
            Set(ByVal value As Integer)
                If value <> _ScrollMode Then
                    Dim bcancel As Boolean = False
                    PropertyChange(Me, "ScrollMode", value, _ScrollMode, bcancel)
                    If Not bcancel Then
                        _IsDirty = True
                        _ScrollMode = value
                        ' This is the last accepted-change step in the region. As in every setter
                        ' above, Validate runs only after the field already holds the new mode.
                        Validate()
                    End If
                End If
            End Set
        End Property

#End Region

    End Class

    ' End of Class
End Namespace

' End of file - Visual Basic source code file
