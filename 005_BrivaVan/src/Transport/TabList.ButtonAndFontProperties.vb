' Stores a set of string, Int32 and Boolean settings of TabList, each exposed as a property that
' XmlSerializer reads and writes as an XML attribute of the same name. Every setter runs the same
' sequence: it ignores a value equal to the one already held; otherwise it calls PropertyChange
' with the property name, the new value, the old value and a cancel flag. Only if cancel is still
' False afterwards does it raise _IsDirty, store the value and call Validate. Because
' XmlSerializer assigns attributes through these same setters, loading from XML runs
' PropertyChange and Validate too and can leave the object dirty. The order notify, flag, store,
' validate means listeners still see the old field value, while Validate sees the new one.
Imports System.Xml

Namespace Transport
Partial Public Class TabList
	Inherits beldaVan.Transport.Base
	Implements IConvertible

    ''' <summary>
    ''' The XmlAttribute argument fixes the attribute name used in XML, so the property can be
    ''' renamed without breaking saved files only if this string is left as it is; the empty
    ''' Description carries no text for designers.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonInnerShadowColor"), System.ComponentModel.Description("")> Public Property ButtonInnerShadowColor() As String
        Get
            ' Returns the field directly with no default substitution, so before any successful
            ' set it yields whatever value the field was initialised with.
            Return _ButtonInnerShadowColor
        End Get
        Set(ByVal Value As String)
            ' The guard uses VB string comparison, under which Nothing and "" are equal, so
            ' replacing Nothing with "" (or the reverse) raises no change, leaves the dirty flag
            ' alone and skips Validate; whether a difference only in letter case counts depends on
            ' the Option Compare setting in force.
            If Value <> _ButtonInnerShadowColor Then
                ' cancel is reset to False on every set, so a veto from an earlier call cannot
                ' carry over; the value is committed only if PropertyChange leaves it False.
                Dim cancel As Boolean = False
                ' Arguments go new value first, then old value; at this point the field still
                ' holds the old value, so a handler reading ButtonInnerShadowColor sees the value
                ' being replaced, not the incoming one.
                PropertyChange(Me, "ButtonInnerShadowColor", Value, _ButtonInnerShadowColor, cancel)
                ' When cancel comes back True the set is dropped entirely: the field, the dirty
                ' flag and the validation state stay as before, and the caller gets no error.
                If Not cancel Then
                    ' The dirty flag is raised before the store; nothing in this setter clears it,
                    ' so it stays True even if a later set restores the original value.
                    _IsDirty = True
                    _ButtonInnerShadowColor = Value
                    ' Validate runs after the new value is stored so it checks the updated state;
                    ' if it throws, the new value and the dirty flag stay in place because both
                    ' were set first.
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded notify-then-commit sequence as ButtonInnerShadowColor; the color is free text,
    ''' so changing "#FFFFFF" to "#FFF" counts as a change, is notified and marks the object dirty.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonOuterHighlightColor"), System.ComponentModel.Description("")> Public Property ButtonOuterHighlightColor() As String
        Get
            Return _ButtonOuterHighlightColor
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonOuterHighlightColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonOuterHighlightColor", Value, _ButtonOuterHighlightColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonOuterHighlightColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning the value already held returns at the guard, so repeated identical assignments
    ''' never call PropertyChange or Validate and never set the dirty flag.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonOuterShadowColor"), System.ComponentModel.Description("")> Public Property ButtonOuterShadowColor() As String
        Get
            Return _ButtonOuterShadowColor
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonOuterShadowColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonOuterShadowColor", Value, _ButtonOuterShadowColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonOuterShadowColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as given with no path or existence check in the setter; any checking beyond the
    ''' equality guard is left to PropertyChange handlers and Validate.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ClearPixelImage"), System.ComponentModel.Description("")> Public Property ClearPixelImage() As String
        Get
            Return _ClearPixelImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ClearPixelImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ClearPixelImage", Value, _ClearPixelImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ClearPixelImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Integer comparison is exact: changing 16 to 24 calls PropertyChange(Me, "IconHeight", 24,
    ''' 16, cancel) before the field changes, while assigning 16 again does nothing. From XML the
    ''' attribute text must parse as an xs:int, so "16px" makes deserialization fail before this
    ''' setter is reached.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("IconHeight"), System.ComponentModel.Description("")> Public Property IconHeight() As Int32
        Get
            Return _IconHeight
        End Get
        Set(ByVal Value As Int32)
            If Value <> _IconHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "IconHeight", Value, _IconHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _IconHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any Int32 is accepted here, including zero and negative values; limits, if there are any,
    ''' come only from a cancelling handler or from Validate.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("IconWidth"), System.ComponentModel.Description("")> Public Property IconWidth() As Int32
        Get
            Return _IconWidth
        End Get
        Set(ByVal Value As Int32)
            If Value <> _IconWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "IconWidth", Value, _IconWidth, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _IconWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' The string literal passed to PropertyChange is the only thing that identifies the property
    ''' to handlers, so when renaming or copying a property this literal must be updated along with
    ''' the field.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemSpacing"), System.ComponentModel.Description("")> Public Property ItemSpacing() As Int32
        Get
            Return _ItemSpacing
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ItemSpacing Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemSpacing", Value, _ItemSpacing, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemSpacing = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as the raw string with no trimming, so "Loading" and "Loading " are different values
    ''' and switching between them raises a change.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("LoadingText"), System.ComponentModel.Description("")> Public Property LoadingText() As String
        Get
            Return _LoadingText
        End Get
        Set(ByVal Value As String)
            If Value <> _LoadingText Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "LoadingText", Value, _LoadingText, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _LoadingText = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Kept in its own field, apart from the Button-prefixed colors above, so the two can hold
    ''' different values and setting one never updates the other.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("InnerHighlightColor"), System.ComponentModel.Description("")> Public Property InnerHighlightColor() As String
        Get
            Return _InnerHighlightColor
        End Get
        Set(ByVal Value As String)
            If Value <> _InnerHighlightColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "InnerHighlightColor", Value, _InnerHighlightColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _InnerHighlightColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' When XmlSerializer loads an object it assigns this attribute through the setter, so a loaded
    ''' value that differs from the field's starting value runs PropertyChange and Validate and
    ''' leaves the object dirty immediately after loading.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("InnerShadowColor"), System.ComponentModel.Description("")> Public Property InnerShadowColor() As String
        Get
            Return _InnerShadowColor
        End Get
        Set(ByVal Value As String)
            If Value <> _InnerShadowColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "InnerShadowColor", Value, _InnerShadowColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _InnerShadowColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting Nothing where a color was stored counts as a change, because Nothing only compares
    ''' equal to "", so clearing the value is notified and can be vetoed like any other assignment.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("OuterHighlightColor"), System.ComponentModel.Description("")> Public Property OuterHighlightColor() As String
        Get
            Return _OuterHighlightColor
        End Get
        Set(ByVal Value As String)
            If Value <> _OuterHighlightColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "OuterHighlightColor", Value, _OuterHighlightColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _OuterHighlightColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Because PropertyChange is called before the assignment, a handler that reads
    ''' OuterShadowColor back from the sender still gets the old value and must use the new-value
    ''' argument to see the incoming one.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("OuterShadowColor"), System.ComponentModel.Description("")> Public Property OuterShadowColor() As String
        Get
            Return _OuterShadowColor
        End Get
        Set(ByVal Value As String)
            If Value <> _OuterShadowColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "OuterShadowColor", Value, _OuterShadowColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _OuterShadowColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Each ScrollDown image string has its own field and guard; setting one never touches the
    ''' others, so keeping them consistent with each other is up to the caller or Validate.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ScrollDownActiveImage"), System.ComponentModel.Description("")> Public Property ScrollDownActiveImage() As String
        Get
            Return _ScrollDownActiveImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ScrollDownActiveImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ScrollDownActiveImage", Value, _ScrollDownActiveImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ScrollDownActiveImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A cancelled change leaves the previous string in place while the setter returns normally, so
    ''' a caller that needs to know whether the value took must read the property back.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ScrollDownDisabledImage"), System.ComponentModel.Description("")> Public Property ScrollDownDisabledImage() As String
        Get
            Return _ScrollDownDisabledImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ScrollDownDisabledImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ScrollDownDisabledImage", Value, _ScrollDownDisabledImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ScrollDownDisabledImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Assigning the string already stored is a no-op, which also means Validate is not run again;
    ''' code that relies on Validate firing must actually change the value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ScrollDownEnabledImage"), System.ComponentModel.Description("")> Public Property ScrollDownEnabledImage() As String
        Get
            Return _ScrollDownEnabledImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ScrollDownEnabledImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ScrollDownEnabledImage", Value, _ScrollDownEnabledImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ScrollDownEnabledImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same pattern as ScrollDownActiveImage but with its own field and its own name
    ''' literal; copying one block to make another must change both, or notifications will report
    ''' the wrong property.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ScrollUpActiveImage"), System.ComponentModel.Description("")> Public Property ScrollUpActiveImage() As String
        Get
            Return _ScrollUpActiveImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ScrollUpActiveImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ScrollUpActiveImage", Value, _ScrollUpActiveImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ScrollUpActiveImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Swapping the values of ScrollUpDisabledImage and ScrollUpEnabledImage takes two sets: with
    ''' "a.gif" and "b.gif", setting this one to "b.gif" first makes Validate run once while both
    ''' fields hold "b.gif".
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ScrollUpDisabledImage"), System.ComponentModel.Description("")> Public Property ScrollUpDisabledImage() As String
        Get
            Return _ScrollUpDisabledImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ScrollUpDisabledImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ScrollUpDisabledImage", Value, _ScrollUpDisabledImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ScrollUpDisabledImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compared as text, so whether "Up.gif" and "up.gif" count as different, and trigger
    ''' notification and the dirty flag, depends on the Option Compare setting.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ScrollUpEnabledImage"), System.ComponentModel.Description("")> Public Property ScrollUpEnabledImage() As String
        Get
            Return _ScrollUpEnabledImage
        End Get
        Set(ByVal Value As String)
            If Value <> _ScrollUpEnabledImage Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ScrollUpEnabledImage", Value, _ScrollUpEnabledImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ScrollUpEnabledImage = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A Boolean has only two states, so every assignment of the opposite value raises a change and
    ''' marks the object dirty. From XML, XmlSerializer reads xs:boolean and accepts "true",
    ''' "false", "1" and "0", but a capitalised "True" makes the load fail.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("AutoSizeToFrame"), System.ComponentModel.Description("")> Public Property AutoSizeToFrame() As Boolean
        Get
            Return _AutoSizeToFrame
        End Get
        Set(ByVal Value As Boolean)
            If Value <> _AutoSizeToFrame Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "AutoSizeToFrame", Value, _AutoSizeToFrame, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _AutoSizeToFrame = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Uses the same integer guard as the icon sizes: changing 1 to 0 calls PropertyChange with 0
    ''' and 1 and, unless cancelled, stores 0 and runs Validate.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("BorderSize"), System.ComponentModel.Description("")> Public Property BorderSize() As Int32
        Get
            Return _BorderSize
        End Get
        Set(ByVal Value As Int32)
            If Value <> _BorderSize Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "BorderSize", Value, _BorderSize, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _BorderSize = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Separate from BorderSize; setting one never updates the other, and each raises its own
    ''' notification under its own name.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonBorderSize"), System.ComponentModel.Description("")> Public Property ButtonBorderSize() As Int32
        Get
            Return _ButtonBorderSize
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ButtonBorderSize Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonBorderSize", Value, _ButtonBorderSize, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonBorderSize = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Held as Int32 while PanelHeight is a String, so the two cannot be compared or combined
    ''' without converting PanelHeight first.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonHeight"), System.ComponentModel.Description("")> Public Property ButtonHeight() As Int32
        Get
            Return _ButtonHeight
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ButtonHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonHeight", Value, _ButtonHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' String-typed, so the guard compares text, not numbers: changing "100" to "0100" or to
    ''' "100px" is notified and marks the object dirty even though the setter attaches no meaning to
    ''' either form.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("PanelHeight"), System.ComponentModel.Description("")> Public Property PanelHeight() As String
        Get
            Return _PanelHeight
        End Get
        Set(ByVal Value As String)
            If Value <> _PanelHeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "PanelHeight", Value, _PanelHeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _PanelHeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Int32, unlike PanelHeight and PanelWidth; from XML only a plain integer attribute loads
    ''' here, while those two accept any text.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("PanelTop"), System.ComponentModel.Description("")> Public Property PanelTop() As Int32
        Get
            Return _PanelTop
        End Get
        Set(ByVal Value As Int32)
            If Value <> _PanelTop Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "PanelTop", Value, _PanelTop, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _PanelTop = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same text comparison as PanelHeight; the value is stored exactly as given, so any number
    ''' parsing or unit handling has to happen wherever the string is consumed.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("PanelWidth"), System.ComponentModel.Description("")> Public Property PanelWidth() As String
        Get
            Return _PanelWidth
        End Get
        Set(ByVal Value As String)
            If Value <> _PanelWidth Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "PanelWidth", Value, _PanelWidth, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _PanelWidth = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' An Int32 code that the setter does not restrict to any set of values, so 7 or -1 is stored
    ''' just like 0 unless a handler cancels it or Validate objects; from XML the attribute must be
    ''' numeric text.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontAlign"), System.ComponentModel.Description("")> Public Property ButtonFontAlign() As Int32
        Get
            Return _ButtonFontAlign
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ButtonFontAlign Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontAlign", Value, _ButtonFontAlign, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontAlign = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored independently of ItemFontColor and HoverFontColor; the setter does not fall back to
    ''' either of them when given Nothing or "".
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontColor"), System.ComponentModel.Description("")> Public Property ButtonFontColor() As String
        Get
            Return _ButtonFontColor
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonFontColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontColor", Value, _ButtonFontColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A family list such as "Arial, sans-serif" is kept as one string with no splitting, so
    ''' reordering the names counts as a change.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontFamily"), System.ComponentModel.Description("")> Public Property ButtonFontFamily() As String
        Get
            Return _ButtonFontFamily
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonFontFamily Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontFamily", Value, _ButtonFontFamily, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontFamily = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text rather than a number, so "12" and "12.0" are different values and switching between
    ''' them is a notified change.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontSize"), System.ComponentModel.Description("")> Public Property ButtonFontSize() As String
        Get
            Return _ButtonFontSize
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonFontSize Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontSize", Value, _ButtonFontSize, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontSize = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text values such as "bold" and "700" are simply different strings to the guard; the setter
    ''' attaches no meaning to either.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontWeight"), System.ComponentModel.Description("")> Public Property ButtonFontWeight() As String
        Get
            Return _ButtonFontWeight
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonFontWeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontWeight", Value, _ButtonFontWeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontWeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Int32 padding with no bound in the setter; -4 is stored like any other value if
    ''' PropertyChange does not cancel it.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontPadLeft"), System.ComponentModel.Description("")> Public Property ButtonFontPadLeft() As Int32
        Get
            Return _ButtonFontPadLeft
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ButtonFontPadLeft Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontPadLeft", Value, _ButtonFontPadLeft, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontPadLeft = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' A String, unlike the Int32 alignment and padding around it, and held in its own field
    ''' independent of them.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontStyle"), System.ComponentModel.Description("")> Public Property ButtonFontStyle() As String
        Get
            Return _ButtonFontStyle
        End Get
        Set(ByVal Value As String)
            If Value <> _ButtonFontStyle Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontStyle", Value, _ButtonFontStyle, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontStyle = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Separate field from ButtonFontPadLeft, so setting both to 4 takes two sets, two
    ''' notifications and two Validate calls; after the first, left is 4 while right still holds its
    ''' old value.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ButtonFontPadRight"), System.ComponentModel.Description("")> Public Property ButtonFontPadRight() As Int32
        Get
            Return _ButtonFontPadRight
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ButtonFontPadRight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ButtonFontPadRight", Value, _ButtonFontPadRight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonFontPadRight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Item counterpart of ButtonFontAlign with its own field; changing the Button font settings
    ''' never changes the Item ones, and the reverse is also true.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontAlign"), System.ComponentModel.Description("")> Public Property ItemFontAlign() As Int32
        Get
            Return _ItemFontAlign
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ItemFontAlign Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontAlign", Value, _ItemFontAlign, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontAlign = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Compared as text like the other colors, so a value differing only in surrounding spaces,
    ''' such as " red" versus "red", is a real change here.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontColor"), System.ComponentModel.Description("")> Public Property ItemFontColor() As String
        Get
            Return _ItemFontColor
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemFontColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontColor", Value, _ItemFontColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same guarded pattern as ButtonFontFamily; the two family strings are independent, so a
    ''' change here is notified under "ItemFontFamily" only.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontFamily"), System.ComponentModel.Description("")> Public Property ItemFontFamily() As String
        Get
            Return _ItemFontFamily
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemFontFamily Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontFamily", Value, _ItemFontFamily, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontFamily = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text-typed like ButtonFontSize; assigning "10" where "10" is already held does nothing,
    ''' while "10pt" is a change.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontSize"), System.ComponentModel.Description("")> Public Property ItemFontSize() As String
        Get
            Return _ItemFontSize
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemFontSize Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontSize", Value, _ItemFontSize, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontSize = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Any string is accepted; Nothing replacing a non-empty weight is a change, but Nothing
    ''' replacing "" is not, because VB string comparison treats them as equal.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontWeight"), System.ComponentModel.Description("")> Public Property ItemFontWeight() As String
        Get
            Return _ItemFontWeight
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemFontWeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontWeight", Value, _ItemFontWeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontWeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Int32 with no bound in the setter; a change from 0 to 2 is passed to PropertyChange as 2
    ''' then 0 before the field is updated.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontPadLeft"), System.ComponentModel.Description("")> Public Property ItemFontPadLeft() As Int32
        Get
            Return _ItemFontPadLeft
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ItemFontPadLeft Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontPadLeft", Value, _ItemFontPadLeft, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontPadLeft = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Independent of ButtonFontStyle; a style set on the button settings is never copied into this
    ''' field by the setter.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontStyle"), System.ComponentModel.Description("")> Public Property ItemFontStyle() As String
        Get
            Return _ItemFontStyle
        End Get
        Set(ByVal Value As String)
            If Value <> _ItemFontStyle Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontStyle", Value, _ItemFontStyle, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontStyle = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Paired in name with ItemFontPadLeft but stored separately, so between two consecutive sets
    ''' Validate sees one side updated and the other not.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("ItemFontPadRight"), System.ComponentModel.Description("")> Public Property ItemFontPadRight() As Int32
        Get
            Return _ItemFontPadRight
        End Get
        Set(ByVal Value As Int32)
            If Value <> _ItemFontPadRight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "ItemFontPadRight", Value, _ItemFontPadRight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ItemFontPadRight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hover counterpart of ButtonFontAlign and ItemFontAlign, kept in its own Int32 field with the
    ''' same unrestricted range.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("HoverFontAlign"), System.ComponentModel.Description("")> Public Property HoverFontAlign() As Int32
        Get
            Return _HoverFontAlign
        End Get
        Set(ByVal Value As Int32)
            If Value <> _HoverFontAlign Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "HoverFontAlign", Value, _HoverFontAlign, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _HoverFontAlign = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Follows the same sequence as the other colors; a handler that sets cancel to True keeps the
    ''' current hover color and the object's dirty state unchanged.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("HoverFontColor"), System.ComponentModel.Description("")> Public Property HoverFontColor() As String
        Get
            Return _HoverFontColor
        End Get
        Set(ByVal Value As String)
            If Value <> _HoverFontColor Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "HoverFontColor", Value, _HoverFontColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _HoverFontColor = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stored as given, so a family list copied from ItemFontFamily stays equal to it only until
    ''' one of the two is set again.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("HoverFontFamily"), System.ComponentModel.Description("")> Public Property HoverFontFamily() As String
        Get
            Return _HoverFontFamily
        End Get
        Set(ByVal Value As String)
            If Value <> _HoverFontFamily Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "HoverFontFamily", Value, _HoverFontFamily, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _HoverFontFamily = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Text comparison applies, so "1em" and "1.0em" are different values and switching between
    ''' them raises a change and a Validate call.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("HoverFontSize"), System.ComponentModel.Description("")> Public Property HoverFontSize() As String
        Get
            Return _HoverFontSize
        End Get
        Set(ByVal Value As String)
            If Value <> _HoverFontSize Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "HoverFontSize", Value, _HoverFontSize, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _HoverFontSize = Value
                    Validate()
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last of these properties; like every setter here it stores the value only after
    ''' PropertyChange leaves cancel False, then raises the dirty flag and calls Validate.
    ''' </summary>
    <System.Xml.Serialization.XmlAttribute("HoverFontWeight"), System.ComponentModel.Description("")> Public Property HoverFontWeight() As String
        Get
            Return _HoverFontWeight
        End Get
        Set(ByVal Value As String)
            If Value <> _HoverFontWeight Then
                Dim cancel As Boolean = False
                PropertyChange(Me, "HoverFontWeight", Value, _HoverFontWeight, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _HoverFontWeight = Value
                    Validate()
                End If
            End If
        End Set
    End Property
End Class
End Namespace
