' Holds MenuItem's settings that are stored as XML attributes. Each setting is a private field
' behind a public property, and every setter follows the same guarded pattern. When a new value
' equals the stored one, the setter does nothing. Otherwise it passes the property name, the new
' value and the current value to PropertyChange with a cancel flag. Only if the flag is still
' False does it set the inherited _IsDirty, store the value and call Validate, so every accepted
' change ends with a validation pass over the updated object.
Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Xml
Imports System.Xml.Serialization

Imports beldaVan.Toolbox
Imports beldaVan.Core
Imports beldaVan.Transport

Namespace Transport
Partial Public Class MenuItem
    Inherits beldaVan.Transport.Base
    Implements IConvertible

#Region " Class Member Declarations "
    ''' <summary>
    ''' Backing field for iItemType. It starts at 0, so assigning 0 to a new object is caught by the
    ''' equality check and leaves _IsDirty untouched.
    ''' </summary>
    Private _iItemType As Integer
    ''' <summary>
    ''' String fields start as Nothing. VB's &lt;&gt; treats Nothing and "" as equal, so assigning
    ''' "" to an unset property is ignored and the field stays Nothing; code reading these must
    ''' handle both.
    ''' </summary>
    Private _iShortCut, _iLIcon, _iLIconDown, _iLIconOver, _iRIcon, _iRIconDown, _iRIconOver, _iSearchText As String
    ''' <summary>
    ''' Held as Integer, unlike _iWidth below, which is a String. Each starts at 0.
    ''' </summary>
    Private _iLIconHeight, _iLIconWidth, _iRIconHeight, _iRIconWidth As Integer

    ''' <summary>
    ''' Starts False, so on a fresh object only an assignment of True counts as a change.
    ''' </summary>
    Private _NoWrap As Boolean
    ''' <summary>
    ''' These string fields behave like those above. Each has its own property further down with the
    ''' same setter pattern.
    ''' </summary>
    Private _iSCss, _iSCssDown, _iSCssOver, _iSImage, _iSImageDown As String
    Private _iSImageOver, _iSLIcon, _iSLIconDown, _iSLIconOver As String
    Private _iSRIcon, _iSRIconDown, _iSRIconOver As String
    ''' <summary>
    ''' No range is enforced for this value in its setter; any limit would have to come from a
    ''' PropertyChange handler or from Validate.
    ''' </summary>
    Private _iTextAlign As Integer
    ''' <summary>
    ''' _iWidth is kept as free text, so no numeric parsing happens when it is set.
    ''' </summary>
    Private _iURL, _iURLTarget, _iWidth As String

#End Region

    ''' <summary>
    ''' XmlAttribute makes XmlSerializer write this value as an attribute named iItemType. When
    ''' reading, XmlSerializer assigns it through the setter, so deserialization also raises
    ''' PropertyChange, sets _IsDirty and calls Validate for each attribute whose value differs from
    ''' the field's default.
    ''' </summary>
    <Description(""), XmlAttribute("iItemType")> _
    Public Property iItemType() As Integer
        Get
            Return _iItemType
        End Get
        Set(ByVal value As Integer)
            ' Skipping equal values means a repeated assignment raises no event, sets no dirty
            ' flag and triggers no validation. For example, setting 3 twice raises PropertyChange
            ' only once.
            If value <> _iItemType Then
                ' cancel is reset to False on every call, so a veto from an earlier assignment
                ' never carries over.
                Dim cancel As Boolean = False
                ' PropertyChange runs before the field is written, so during the call iItemType
                ' still returns the old value. The arguments are the object, the name, the new
                ' value, then the old value.
                PropertyChange(Me, "iItemType", value, _iItemType, cancel)
                ' If cancel comes back True, the new value is discarded entirely: the field,
                ' _IsDirty and validation are all left as they were.
                If cancel = False Then
                    ' _IsDirty is only ever set here, never cleared. Assigning the original value
                    ' back later is itself a change, so the object stays dirty.
                    _IsDirty = True
                    _iItemType = value
                    ' Validate is called after the store so it sees the new value. If it throws,
                    ' the field and _IsDirty have already been changed.
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer does not write an attribute for a string that is Nothing, so an unset
    ''' iShortCut is absent from the XML and stays Nothing after reloading.
    ''' </summary>
    <XmlAttribute("iShortCut"), Description("")> _
    Public Property iShortCut() As String
        Get
            Return _iShortCut
        End Get
        Set(ByVal value As String)
            ' For strings the check uses VB string comparison: going from Nothing to "" is no
            ' change, but going from Nothing to "x", or from "x" to Nothing, is.
            If value <> _iShortCut Then
                Dim cancel As Boolean = False
                ' The property name is passed as a literal. Renaming the property without updating
                ' this text would send handlers the old name.
                PropertyChange(Me, "iShortCut", value, _iShortCut, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iShortCut = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iLIcon")> _
    Public Property iLIcon() As String
        Get
            ' Returns Nothing until a non-empty string has been assigned, because assigning "" to
            ' an unset field is skipped.
            Return _iLIcon
        End Get
        Set(ByVal value As String)
            If value <> _iLIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIcon", value, _iLIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIcon = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iLIconDown")> _
    Public Property iLIconDown() As String
        Get
            Return _iLIconDown
        End Get
        Set(ByVal value As String)
            If value <> _iLIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconDown", value, _iLIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconDown = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iLIconOver"), Description("")> _
    Public Property iLIconOver() As String
        Get
            Return _iLIconOver
        End Get
        Set(ByVal value As String)
            If value <> _iLIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconOver", value, _iLIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconOver = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iLIconWidth")> _
    Public Property iLIconWidth() As Integer
        Get
            Return _iLIconWidth
        End Get
        Set(ByVal value As Integer)
            ' Width and height are set by separate calls, so Validate runs once after each. In
            ' between, it can see a new width paired with the old height.
            If value <> _iLIconWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconWidth", value, _iLIconWidth, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconWidth = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iLIconHeight"), Description("")> _
    Public Property iLIconHeight() As Integer
        Get
            Return _iLIconHeight
        End Get
        Set(ByVal value As Integer)
            If value <> _iLIconHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iLIconHeight", value, _iLIconHeight, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iLIconHeight = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iRIcon"), Description("")> _
    Public Property iRIcon() As String
        Get
            Return _iRIcon
        End Get
        Set(ByVal value As String)
            ' The same rules as for iLIcon apply here: no trimming and no format check. Any string
            ' that differs under VB comparison is offered to PropertyChange.
            If value <> _iRIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIcon", value, _iRIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIcon = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iRIconDown"), Description("")> _
    Public Property iRIconDown() As String
        Get
            Return _iRIconDown
        End Get
        Set(ByVal value As String)
            If value <> _iRIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconDown", value, _iRIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconDown = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iRIconOver")> _
    Public Property iRIconOver() As String
        Get
            Return _iRIconOver
        End Get
        Set(ByVal value As String)
            If value <> _iRIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconOver", value, _iRIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconOver = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iRIconWidth"), Description("")> _
    Public Property iRIconWidth() As Integer
        Get
            Return _iRIconWidth
        End Get
        Set(ByVal value As Integer)
            ' As with iLIconWidth, after this setter runs Validate may see the new width together
            ' with the previous iRIconHeight until that is set too.
            If value <> _iRIconWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconWidth", value, _iRIconWidth, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconWidth = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iRIconHeight")> _
    Public Property iRIconHeight() As Integer
        Get
            Return _iRIconHeight
        End Get
        Set(ByVal value As Integer)
            If value <> _iRIconHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iRIconHeight", value, _iRIconHeight, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iRIconHeight = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer writes this value as the text true or false.
    ''' </summary>
    <XmlAttribute("NoWrap"), Description("")> _
    Public Property NoWrap() As Boolean
        Get
            Return _NoWrap
        End Get
        Set(ByVal value As Boolean)
            ' For a Boolean the guard only passes for the opposite value, so each accepted
            ' assignment flips the flag from True to False or back.
            If value <> _NoWrap Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "NoWrap", value, _NoWrap, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _NoWrap = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iSearchText"), Description("")> _
    Public Property iSearchText() As String
        Get
            Return _iSearchText
        End Get
        Set(ByVal value As String)
            ' A value of " " is equal to neither "" nor Nothing, so it is stored exactly as given
            ' and counts as a change.
            If value <> _iSearchText Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSearchText", value, _iSearchText, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSearchText = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every XmlAttribute name in this file is spelled the same as its property, so the XML
    ''' attribute names and the names sent to PropertyChange line up.
    ''' </summary>
    <Description(""), XmlAttribute("iSCss")> _
    Public Property iSCss() As String
        Get
            Return _iSCss
        End Get
        Set(ByVal value As String)
            If value <> _iSCss Then
                Dim cancel As Boolean = False
                ' Handlers that treat properties differently can tell them apart only by this
                ' string. Each setter in this file passes its own property's name.
                PropertyChange(Me, "iSCss", value, _iSCss, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSCss = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSCssDown")> _
    Public Property iSCssDown() As String
        Get
            Return _iSCssDown
        End Get
        Set(ByVal value As String)
            If value <> _iSCssDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSCssDown", value, _iSCssDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSCssDown = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iSCssOver"), Description("")> _
    Public Property iSCssOver() As String
        Get
            Return _iSCssOver
        End Get
        Set(ByVal value As String)
            If value <> _iSCssOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSCssOver", value, _iSCssOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSCssOver = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like the other string properties, a value of Nothing is left out of the serialized XML,
    ''' while "" is written as an empty attribute.
    ''' </summary>
    <XmlAttribute("iSImage"), Description("")> _
    Public Property iSImage() As String
        Get
            Return _iSImage
        End Get
        Set(ByVal value As String)
            If value <> _iSImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSImage", value, _iSImage, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSImage = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iSImageDown"), Description("")> _
    Public Property iSImageDown() As String
        Get
            Return _iSImageDown
        End Get
        Set(ByVal value As String)
            If value <> _iSImageDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSImageDown", value, _iSImageDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSImageDown = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSImageOver")> _
    Public Property iSImageOver() As String
        Get
            Return _iSImageOver
        End Get
        Set(ByVal value As String)
            If value <> _iSImageOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSImageOver", value, _iSImageOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSImageOver = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSLIcon")> _
    Public Property iSLIcon() As String
        Get
            Return _iSLIcon
        End Get
        Set(ByVal value As String)
            ' The setter does nothing beyond the shared pattern. Any rule linking this value to
            ' iLIcon or other properties would have to live in Validate.
            If value <> _iSLIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSLIcon", value, _iSLIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSLIcon = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iSLIconDown"), Description("")> _
    Public Property iSLIconDown() As String
        Get
            Return _iSLIconDown
        End Get
        Set(ByVal value As String)
            If value <> _iSLIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSLIconDown", value, _iSLIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSLIconDown = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSLIconOver")> _
    Public Property iSLIconOver() As String
        Get
            Return _iSLIconOver
        End Get
        Set(ByVal value As String)
            If value <> _iSLIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSLIconOver", value, _iSLIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSLIconOver = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSRIcon")> _
    Public Property iSRIcon() As String
        Get
            Return _iSRIcon
        End Get
        Set(ByVal value As String)
            ' Old and new values reach PropertyChange before the store, so a handler can compare
            ' them and set cancel to keep the current string.
            If value <> _iSRIcon Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSRIcon", value, _iSRIcon, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSRIcon = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSRIconDown")> _
    Public Property iSRIconDown() As String
        Get
            Return _iSRIconDown
        End Get
        Set(ByVal value As String)
            If value <> _iSRIconDown Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSRIconDown", value, _iSRIconDown, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSRIconDown = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iSRIconOver")> _
    Public Property iSRIconOver() As String
        Get
            Return _iSRIconOver
        End Get
        Set(ByVal value As String)
            If value <> _iSRIconOver Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iSRIconOver", value, _iSRIconOver, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iSRIconOver = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer writes this Integer as decimal text. On reading, a non-numeric attribute makes
    ''' deserialization fail before the setter is reached.
    ''' </summary>
    <XmlAttribute("iTextAlign"), Description("")> _
    Public Property iTextAlign() As Integer
        Get
            Return _iTextAlign
        End Get
        Set(ByVal value As Integer)
            ' Any Integer passes this check, including negatives. For example, -1 is stored if
            ' cancel stays False, because nothing in this setter restricts the range.
            If value <> _iTextAlign Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iTextAlign", value, _iTextAlign, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iTextAlign = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iURL"), Description("")> _
    Public Property iURL() As String
        Get
            Return _iURL
        End Get
        Set(ByVal value As String)
            ' The text is stored unchanged: this setter does no escaping, trimming or format
            ' check.
            If value <> _iURL Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iURL", value, _iURL, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iURL = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <Description(""), XmlAttribute("iURLTarget")> _
    Public Property iURLTarget() As String
        Get
            Return _iURLTarget
        End Get
        Set(ByVal value As String)
            ' Changing iURL and iURLTarget takes two separate setter calls, each with its own
            ' PropertyChange and Validate. A handler on one of them sees the other's current
            ' value.
            If value <> _iURLTarget Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iURLTarget", value, _iURLTarget, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iURLTarget = value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <XmlAttribute("iWidth"), Description("")> _
    Public Property iWidth() As String
        Get
            Return _iWidth
        End Get
        Set(ByVal value As String)
            ' Because iWidth is a String, "100" and "100 " count as different values and each
            ' raises PropertyChange. For the Integer widths, only numeric equality matters.
            If value <> _iWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "iWidth", value, _iWidth, cancel)
                If cancel = False Then
                    _IsDirty = True
                    _iWidth = value
                    ' As in every setter here, validation comes last, after _IsDirty and the field
                    ' have both been updated.
                    Me.Validate()
                End If
            End If
        End Set
    End Property

End Class

End Namespace
