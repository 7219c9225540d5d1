' Wraps integer, decimal currency and user-id values in classes that the component-model converter
' machinery can display and edit, and moves key/value lists between an ordered collection,
' Hashtables, DataSets and web DropDownLists. eInteger, Currency and SmallUser each name a
' converter through a TypeConverter attribute, so designers and property grids go through
' Int32Converter, CurrencyConverter and UserConverter to show or parse them. SerialHashTable keeps
' SerialEntry items in insertion order; its Add overloads bring lists in, and its ToDropDownList
' and ToHashtable functions send them out again. Each conversion function catches every exception
' and returns an empty result instead, so a single bad row or duplicate key empties the whole
' output. ReadOnlyConverter and RoleConverter only shape how a property grid shows a value.
Imports System.ComponentModel
Imports beldaVan.Core.Support.Designers

Namespace Core.Support

    ''' <summary>
    ''' The attribute hands display and text editing of this type to the framework's Int32Converter
    ''' rather than to a converter written for the class.
    ''' </summary>
    <TypeConverter(GetType([Int32Converter]))> _
    Public Class eInteger
        Implements IConvertible

#Region "Constructors"

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Leaving the constructor with no arguments gives a value of 0, because the field keeps
        ''' its default.
        ''' </summary>
        Public Sub New(ByVal Value As Integer)
            _Value = Value
        End Sub
        ''' <summary>
        ''' Convert.ToInt32 turns Nothing into 0 and parses strings with the current culture. It
        ''' rounds fractional numbers to the nearest even integer, so 2.5 gives 2 and 3.5 gives 4.
        ''' Text that is not numeric throws FormatException, and a value outside the Int32 range
        ''' throws OverflowException.
        ''' </summary>
        Public Sub New(ByVal Value As Object)
            _Value = Convert.ToInt32(Value)
        End Sub
        ''' <summary>
        ''' A Short always fits, so it widens to Integer without any check.
        ''' </summary>
        Public Sub New(ByVal Value As Int16)
            _Value = Value
        End Sub

#End Region

        Private _Value As Integer

        Public Property Value() As Integer
            Get
                Return _Value
            End Get
            Set(ByVal value As Integer)
                _Value = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return _Value.ToString()
        End Function
        Public Function ToInt32() As Integer
            Return _Value
        End Function
        ''' <summary>
        ''' When obj has the same runtime type, the wrapped values are compared. Otherwise obj goes
        ''' through Convert.ToInt32, so an eInteger holding 5 equals the Integer 5 and the string
        ''' "5". When obj cannot be converted, Convert throws instead of returning False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Return false if the object is null
            If obj Is Nothing Then Return False
            ' If the object is the same type, compare the values
            If Me.GetType() Is obj.GetType() Then
                ' If the value of the objects are equal
                Return DirectCast(obj, eInteger).Value = _Value
            Else
                ' Otherwise see if it can be converted to an integer
                Return Convert.ToInt32(obj) = _Value
            End If
        End Function

#Region "IConvertable Implementation"

        ''' <summary>
        ''' Reporting Int32 lets Convert and similar callers treat the wrapper as an ordinary
        ''' integer.
        ''' </summary>
        Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
            Return TypeCode.Int32
        End Function

        ''' <summary>
        ''' Only values greater than zero give True. Zero and negative values give False, so -5 is
        ''' False, whereas Convert.ToBoolean would give True for any non-zero integer.
        ''' </summary>
        Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _Value > 0 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Convert.ToByte accepts only 0 to 255. For example, 300 or -1 throws OverflowException.
        ''' </summary>
        Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
            Return Convert.ToByte(_Value)
        End Function

        ''' <summary>
        ''' The integer is read as a UTF-16 code unit, so 65 gives "A". A negative value or one
        ''' above 65535 throws OverflowException.
        ''' </summary>
        Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
            Return Convert.ToChar(_Value)
        End Function

        ''' <summary>
        ''' Convert.ToDateTime has no conversion from an integer, so it throws InvalidCastException
        ''' for any value.
        ''' </summary>
        Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return Convert.ToDateTime(_Value)
        End Function

        Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return Convert.ToDecimal(_Value)
        End Function

        Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return Convert.ToDouble(_Value)
        End Function

        ''' <summary>
        ''' Values outside -32768 to 32767 throw OverflowException.
        ''' </summary>
        Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return Convert.ToInt16(_Value)
        End Function

        Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _Value
        End Function

        Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return Convert.ToInt64(_Value)
        End Function

        ''' <summary>
        ''' Only -128 to 127 fit in an SByte. Any other value throws OverflowException.
        ''' </summary>
        Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
            Return Convert.ToSByte(_Value)
        End Function

        Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return Convert.ToSingle(_Value)
        End Function

        ''' <summary>
        ''' The provider argument is not passed on. Convert.ToString formats the integer with the
        ''' current culture.
        ''' </summary>
        Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return Convert.ToString(_Value)
        End Function

        ''' <summary>
        ''' Convert.ChangeType is called on the boxed integer without the provider. A target type
        ''' that Int32 cannot reach, such as DateTime, throws InvalidCastException.
        ''' </summary>
        Function ToType( _
                ByVal conversionType As System.Type, _
                ByVal provider As System.IFormatProvider) _
            As Object Implements System.IConvertible.ToType
            Return Convert.ChangeType(_Value, conversionType)
        End Function

        ''' <summary>
        ''' Negative values throw OverflowException here and in the two unsigned conversions below.
        ''' For example, -1 cannot become 65535.
        ''' </summary>
        Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.ToUInt16
            Return Convert.ToUInt16(_Value)
        End Function

        Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.ToUInt32
            Return Convert.ToUInt32(_Value)
        End Function

        Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.ToUInt64
            Return Convert.ToUInt64(_Value)
        End Function

#End Region

    End Class


#Region "T_Currency Type"

    ''' <summary>
    ''' CurrencyConverter, declared later in this file, renders the value as a currency string in
    ''' designers and property grids.
    ''' </summary>
    <TypeConverter(GetType(CurrencyConverter))> _
    Public Class Currency

#Region "Constructor"

        Public Sub New()
        End Sub
        Public Sub New(ByVal Value As Decimal)
            _Value = Value
        End Sub
        ''' <summary>
        ''' Text goes through the ValueString setter, so text that is not numeric leaves the value
        ''' at 0 rather than throwing.
        ''' </summary>
        Public Sub New(ByVal Value As String)
            ValueString = Value
        End Sub

#End Region

        Private _Value As Decimal

        Public Property Value() As Decimal
            Get
                Return _Value
            End Get
            Set(ByVal value As Decimal)
                _Value = value
            End Set
        End Property

        ''' <summary>
        ''' The getter formats with the "c" format under the current culture, so 1234.5 shows as
        ''' "$1,234.50" under en-US. The setter parses through IsNumeric and CDec and stores 0 for
        ''' anything IsNumeric rejects.
        ''' </summary>
        Public Property ValueString() As String
            Get
                Return Format(_Value, "c")
            End Get
            Set(ByVal value As String)
                If IsNumeric(value) Then
                    _Value = CDec(value)
                Else
                    _Value = 0
                End If
            End Set
        End Property

        ''' <summary>
        ''' Uses the same currency format as the ValueString getter, so both give the same text for
        ''' the same value.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Format(_Value, "c")
        End Function

    End Class
#End Region


#Region "SerialEntry class"
    ''' <summary>
    ''' Holds one list row as a string key, a display value and a selected flag. SerialHashTable
    ''' stores these rows, and they map to a DropDownList item's Value, Text and Selected.
    ''' </summary>
    Public Class SerialEntry
        Private _key As String
        Private _value As String
        Private _selected As Boolean

#Region "Constructor"
        Public Sub New()
            _key = ""
            _value = ""
            _selected = False
        End Sub
        ''' <summary>
        ''' The selected flag keeps its default of False.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal value As String)
            _key = key
            _value = value
        End Sub
        ''' <summary>
        ''' Runs the two-argument constructor first so that key and value are stored, then sets the
        ''' flag.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal value As String, ByVal selected As Boolean)
            MyClass.New(key, value)
            _selected = selected
        End Sub
#End Region

        Public Property key() As String
            Get
                Return _key
            End Get
            Set(ByVal Value As String)
                _key = Value
            End Set
        End Property
        Public Property value() As String
            Get
                Return _value
            End Get
            Set(ByVal Value As String)
                _value = Value
            End Set
        End Property
        Public Property selected() As Boolean
            Get
                Return _selected
            End Get
            Set(ByVal Value As Boolean)
                _selected = Value
            End Set
        End Property

    End Class
#End Region

#Region "SerialHashTable class"

    ''' <summary>
    ''' Keeps an ordered list of SerialEntry items in CollectionBase's InnerList. Keys are not
    ''' forced to be unique: lookups scan the list from the start, and duplicates survive until they
    ''' are turned into a Hashtable.
    ''' </summary>
    Public Class SerialHashTable
        Inherits CollectionBase

#Region "Constructor"

        Public Sub New()
        End Sub
        ''' <summary>
        ''' Creates the collection holding the single entry se, appended through Add.
        ''' </summary>
        Public Sub New(ByVal se As SerialEntry)
            MyClass.New()
            MyClass.Add(se)
        End Sub
        ''' <summary>
        ''' ArrayList.AddRange copies the array's references in order. A Nothing array throws
        ''' ArgumentNullException.
        ''' </summary>
        Public Sub New(ByVal se() As SerialEntry)
            MyClass.New()
            Me.InnerList.AddRange(se)
        End Sub
        Public Sub New(ByVal aHash As Hashtable)
            MyClass.New()
            MyClass.Add(aHash)
        End Sub
        Public Sub New(ByVal aDrop As System.Web.UI.WebControls.DropDownList)
            MyClass.New()
            MyClass.Add(aDrop)
        End Sub

#End Region

#Region "Add items"

        ''' <summary>
        ''' Appends without checking for duplicates. A Nothing entry is stored as well.
        ''' </summary>
        Public Sub Add(ByVal se As SerialEntry)
            Me.InnerList.Add(se)
        End Sub
        ''' <summary>
        ''' Hashtable enumeration order is not defined, so the entries end up in no particular
        ''' order. Keys and values are converted to String when passed to the constructor, so an
        ''' integer key 5 becomes "5". A Nothing Hashtable throws NullReferenceException, which is
        ''' not caught.
        ''' </summary>
        Public Sub Add(ByVal aHash As Hashtable)
            Dim key As Object
            Dim hashEnum As IDictionaryEnumerator = aHash.GetEnumerator()
            While hashEnum.MoveNext()
                key = hashEnum.Key
                Me.InnerList.Add(New SerialEntry(key, aHash(key)))
            End While
        End Sub
        ''' <summary>
        ''' ListItem.Value becomes the key, and ASP.NET returns the item's Text when no value was
        ''' set. Text becomes the value, and each item's Selected flag is copied. ToDropDownList
        ''' reverses this mapping.
        ''' </summary>
        Public Sub Add(ByVal aDrop As System.Web.UI.WebControls.DropDownList)
            Dim li As System.Web.UI.WebControls.ListItem
            For Each li In aDrop.Items
                Me.InnerList.Add(New SerialEntry(li.Value, li.Text, li.Selected))
            Next
        End Sub

#End Region


#Region "ToDropDownList"

        ''' <summary>
        ''' Each entry's value becomes the item text and its key becomes the item value. Only the
        ''' last selected entry is marked after the loop, because a DropDownList allows a single
        ''' selection: if entries "b" and "d" are both selected, only "d" is. Nothing input gives an
        ''' empty list, and so does any exception.
        ''' </summary>
        Public Shared Function ToDropDownList(ByVal st As SerialHashTable) As System.Web.UI.WebControls.DropDownList
            Try
                Dim selItem As System.Web.UI.WebControls.ListItem
                Dim newDrop As New System.Web.UI.WebControls.DropDownList
                If st Is Nothing Then
                    Return newDrop
                End If
                Dim newItem As System.Web.UI.WebControls.ListItem
                Dim se As SerialEntry
                For Each se In st
                    newItem = New System.Web.UI.WebControls.ListItem(se.value, se.key)
                    If se.selected Then
                        selItem = newItem
                    End If
                    newDrop.Items.Add(newItem)
                Next
                If Not selItem Is Nothing Then
                    selItem.Selected = True
                End If
                Return newDrop
            Catch ex As Exception
                Return New System.Web.UI.WebControls.DropDownList
            End Try
        End Function


        ''' <summary>
        ''' The value column defaults to the key column, so passing only "Id" gives items whose text
        ''' and value are both Id. This default is applied before the other checks. A Nothing
        ''' DataSet or an empty key gives an empty list. An invalid tableIndex or column name
        ''' throws, and the exception is caught, which also gives an empty list.
        ''' </summary>
        Public Shared Function ToDropDownList(ByVal ds As System.Data.DataSet, ByVal key As String, Optional ByVal value As String = Nothing, Optional ByVal tableIndex As Integer = 0) As System.Web.UI.WebControls.DropDownList
            Try

                If value Is Nothing OrElse value.Length = 0 Then
                    value = key
                End If
                Dim newDrop As New System.Web.UI.WebControls.DropDownList
                If ds Is Nothing Then
                    Return newDrop
                End If
                If key Is Nothing OrElse key.Length = 0 Then
                    Return newDrop
                End If
                ' A new DataView shows the current rows of the table in their stored order, so
                ' rows marked deleted are skipped.
                Dim dv As New DataView(ds.Tables(tableIndex))
                Dim drv As DataRowView
                For Each drv In dv
                    ' Column values are converted to String for the ListItem. A DBNull cell fails
                    ' that conversion, and the whole result becomes an empty list.
                    newDrop.Items.Add(New System.Web.UI.WebControls.ListItem(drv(value), drv(key)))
                Next
                Return newDrop
            Catch ex As Exception
                Return New System.Web.UI.WebControls.DropDownList
            End Try
        End Function

        ''' <summary>
        ''' Works like the shared overload that takes a SerialHashTable, but reads this collection
        ''' and so needs no Nothing check.
        ''' </summary>
        Public Function ToDropDownList() As System.Web.UI.WebControls.DropDownList
            Try
                Dim selItem As System.Web.UI.WebControls.ListItem
                Dim newDrop As New System.Web.UI.WebControls.DropDownList
                Dim newItem As System.Web.UI.WebControls.ListItem
                Dim se As SerialEntry
                For Each se In Me
                    newItem = New System.Web.UI.WebControls.ListItem(se.value, se.key)
                    If se.selected Then
                        selItem = newItem
                    End If
                    newDrop.Items.Add(newItem)
                Next
                If Not selItem Is Nothing Then
                    selItem.Selected = True
                End If
                Return newDrop
            Catch ex As Exception
                Return New System.Web.UI.WebControls.DropDownList
            End Try
        End Function


#End Region

#Region "ToHashtable"

        ''' <summary>
        ''' Hashtable.Add throws on a duplicate or Nothing key, and the catch then returns an empty
        ''' Hashtable. For example, entries with keys "a" and "a" give no pairs at all, not one.
        ''' </summary>
        Public Shared Function ToHashtable(ByVal st As SerialHashTable) As Hashtable
            Try
                Dim aHash As New Hashtable
                If st Is Nothing Then
                    Return aHash
                End If
                Dim se As SerialEntry
                For Each se In st
                    aHash.Add(se.key, se.value)
                Next
                Return aHash
            Catch ex As Exception
                Return New Hashtable
            End Try
        End Function

        ''' <summary>
        ''' Each item's Value becomes the key and its Text the value. Two items with the same Value
        ''' make the whole result empty.
        ''' </summary>
        Public Shared Function ToHashtable(ByVal dl As System.Web.UI.WebControls.DropDownList) As Hashtable
            Try
                Dim aHash As New Hashtable
                If dl Is Nothing Then
                    Return aHash
                End If
                Dim li As System.Web.UI.WebControls.ListItem
                For Each li In dl.Items
                    aHash.Add(li.Value, li.Text)
                Next
                Return aHash
            Catch ex As Exception
                Return New Hashtable
            End Try
        End Function

        ''' <summary>
        ''' The value column defaults to the key column. Keys keep the column's own type instead of
        ''' being turned into strings, so an Int32 id column must be looked up with Int32 keys. A
        ''' duplicate key value in the rows makes the whole result empty.
        ''' </summary>
        Public Shared Function ToHashtable(ByVal ds As System.Data.DataSet, ByVal key As String, Optional ByVal value As String = Nothing, Optional ByVal tableIndex As Integer = 0) As Hashtable
            Try
                If value Is Nothing OrElse value.Length = 0 Then
                    value = key
                End If
                Dim aHash As New Hashtable
                If ds Is Nothing Then
                    Return aHash
                End If
                If key Is Nothing OrElse key.Length = 0 Then
                    Return aHash
                End If
                Dim dv As New DataView(ds.Tables(tableIndex))
                Dim drv As DataRowView
                For Each drv In dv
                    aHash.Add(drv(key), drv(value))
                Next
                Return aHash
            Catch ex As Exception
                Return New Hashtable
            End Try
        End Function

        ''' <summary>
        ''' Follows the same duplicate-key rule as the shared overload, applied to this collection.
        ''' </summary>
        Public Function ToHashtable() As Hashtable
            Try
                Dim aHash As New Hashtable
                Dim se As SerialEntry
                For Each se In Me
                    aHash.Add(se.key, se.value)
                Next
                Return aHash
            Catch ex As Exception
                Return New Hashtable
            End Try
        End Function
#End Region


#Region "Contains"
        ''' <summary>
        ''' Uses VB string equality, under which Nothing and an empty string match. With no match,
        ''' or when an exception is swallowed, the function returns its default value of False.
        ''' </summary>
        Public Function ContainsKey(ByVal key As String) As Boolean
            Try
                Dim se As SerialEntry
                For Each se In Me.InnerList
                    If se.key = key Then
                        Return True
                    End If
                Next
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' Scans for a display value under the same comparison and default-False rules as
        ''' ContainsKey.
        ''' </summary>
        Public Function ContainsValue(ByVal value As String) As Boolean
            Try
                Dim se As SerialEntry
                For Each se In Me.InnerList
                    If se.value = value Then
                        Return True
                    End If
                Next
            Catch ex As Exception

            End Try
        End Function

        ''' <summary>
        ''' The getter returns the first entry whose key matches and Nothing when none does. The
        ''' setter replaces every entry with a matching key and adds nothing when no key matches. It
        ''' does not check the new entry's own key, so after Items("a") = entry with key "z" the
        ''' list holds "z" where "a" was.
        ''' </summary>
        Default Public Property Items(ByVal key As String) As SerialEntry
            Get
                Try
                    Dim se As SerialEntry
                    For Each se In Me.InnerList
                        If se.key = key Then
                            Return se
                        End If
                    Next
                Catch ex As Exception
                End Try
                Return Nothing
            End Get
            Set(ByVal Value As SerialEntry)
                Try
                    Dim i As Integer
                    For i = 0 To Me.InnerList.Count - 1
                        If CType(Me.InnerList(i), SerialEntry).key = key Then
                            Me.InnerList(i) = Value
                        End If
                    Next
                Catch ex As Exception
                End Try
            End Set
        End Property

        ''' <summary>
        ''' Reads or writes InnerList by position. Unlike the key-based members this has no catch,
        ''' so an index outside 0 to Count-1 throws ArgumentOutOfRangeException to the caller.
        ''' </summary>
        Public Property Item(ByVal index As Integer) As SerialEntry
            Get
                Return Me.InnerList(index)
            End Get
            Set(ByVal Value As SerialEntry)
                Me.InnerList(index) = Value
            End Set
        End Property

#End Region

    End Class

#End Region

End Namespace

Namespace Core.Support.Designers

    ''' <summary>
    ''' An expandable converter for PropertyBag values. It shows a matching display string from the
    ''' property's spec, or the value's own text, and falls back to the base converter for
    ''' everything else.
    ''' </summary>
    Public Class PropertyBagConverter
        Inherits ExpandableObjectConverter

        ' This class manages conversion of our PropertyBag type
        ' to a built-in type.
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Any failure is swallowed and passed to the base converter, such as a Nothing context, a
        ''' descriptor that is not a PropertyBag.PropertySpecDescriptor, or an Item that is not a
        ''' PropertyBagSpec.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
            Dim bspec As PropertyBagSpec
            Dim entry As DictionaryEntry
            Try
                ' Converting to a string value?
                If destinationType Is GetType(String) AndAlso TypeOf value Is PropertyBag Then
                    ' See if this value has a display string in the spec
                    bspec = DirectCast(DirectCast(context.PropertyDescriptor, PropertyBag.PropertySpecDescriptor).Item, PropertyBagSpec)
                    ' Scans the spec's ListItems as dictionary entries and returns the display
                    ' value of the first entry whose key equals the value. Without a match, the
                    ' value's own ToString is used.
                    For Each entry In bspec.ListItems
                        ' If a value match is found, return the display string
                        If value.Equals(entry.Key) Then
                            Return entry.Value
                        End If
                    Next entry

                    ' No display string; return the value's own string
                    Return DirectCast(value, PropertyBag).ToString()
                End If

                ' An Integer target is served by the value's own ToInt32.
                If destinationType Is GetType(Integer) AndAlso TypeOf value Is PropertyBag Then
                    Return DirectCast(value, PropertyBag).ToInt32()
                End If
            Catch
            End Try

            ' Fall back to default processing
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function

        ''' <summary>
        ''' PropertyBag is reported as a possible target. Every other target type is left to the
        ''' base converter.
        ''' </summary>
        Public Overloads Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(PropertyBag) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

    End Class


    ''' <summary>
    ''' A user reference identified only by _IDUsers. UserConverter shows it by full name and builds
    ''' it from a number or string, and Equals and GetHashCode compare only the id.
    ''' </summary>
    <TypeConverter(GetType(UserConverter))> _
    Public Class SmallUser
        Implements IConvertible

        ''' <summary>
        ''' Starts as "unknown". FullName, both ToString overloads and UserConverter show this text
        ''' until it is changed.
        ''' </summary>
        Private _FullName As String = "unknown"

        <Description("The full name of the user")> _
        Public ReadOnly Property FullName() As String
            Get
                Return _FullName
            End Get
        End Property

        Private _Email As String = "unknown"


        Private _ScreenName As String = "unknown"

        ''' <summary>
        ''' Stays 0 when the parameterless constructor is used.
        ''' </summary>
        Private _IDUsers As Integer

        <Description("Internal ID asssigned to user")> _
        Public ReadOnly Property IDUsers() As Integer
            Get
                Return _IDUsers
            End Get
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByVal UsersID As Integer)
            _IDUsers = UsersID
        End Sub

        ''' <summary>
        ''' Numeric text goes through CInt, which rounds to the nearest even integer, so "2.5" gives
        ''' 2. Text that is not numeric gives -1. Numeric text beyond the Int32 range throws
        ''' OverflowException.
        ''' </summary>
        Public Sub New(ByVal UsersID As String)
            If IsNumeric(UsersID) Then
                _IDUsers = CInt(UsersID)
            Else
                _IDUsers = -1
            End If
        End Sub

#Region "Custom members"

        ''' <summary>
        ''' Two users are equal when they share a runtime type and an id. The names are ignored, so
        ''' a user with id 7 named "unknown" equals any other user with id 7.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            ' Return false if the object is null or of another type
            If obj Is Nothing OrElse Not Me.GetType Is obj.GetType Then
                Return False
            End If

            ' If the value of the objects are equal
            Return CType(obj, SmallUser).IDUsers = Me.IDUsers

        End Function

        ''' <summary>
        ''' Hashes only the id, the same field Equals compares, so equal users always land in the
        ''' same Hashtable bucket.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return _IDUsers.GetHashCode()
        End Function

#End Region

#Region "IConvertable Implementation"

        ''' <summary>
        ''' Reports String even though the numeric conversions below return the id. The string
        ''' conversion returns the full name.
        ''' </summary>
        Public Function GetTypeCode() As TypeCode Implements IConvertible.GetTypeCode
            Return TypeCode.String
        End Function

        ''' <summary>
        ''' Only positive ids give True. The -1 from unparseable text and the default 0 both give
        ''' False.
        ''' </summary>
        Public Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
            If _IDUsers > 0 Then
                Return True
            End If
            Return False
        End Function

        Public Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.ToByte
        End Function

        Public Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.ToChar
        End Function

        Public Function ToDateTime(ByVal provider As System.IFormatProvider) As Date Implements System.IConvertible.ToDateTime
            Return Now
        End Function

        Public Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.ToDecimal
            Return CDec(_IDUsers)
        End Function

        Public Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.ToDouble
            Return _IDUsers
        End Function

        ''' <summary>
        ''' CShort throws OverflowException for ids outside -32768 to 32767.
        ''' </summary>
        Public Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.ToInt16
            Return CShort(_IDUsers)
        End Function

        Public Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.ToInt32
            Return _IDUsers
        End Function

        Public Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.ToInt64
            Return _IDUsers
        End Function

        Public Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.ToSByte
        End Function

        Public Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.ToSingle
            Return _IDUsers
        End Function

        Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.ToString
            Return _FullName
        End Function

        Public Overrides Function ToString() As String
            Return _FullName
        End Function

        ''' <summary>
        ''' Returns this same instance when SmallUser itself is requested, matched by
        ''' assembly-qualified name. Any other target type gives Nothing rather than an exception.
        ''' </summary>
        Public Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.ToType
            If conversionType.AssemblyQualifiedName = GetType(SmallUser).AssemblyQualifiedName Then
                Return Me
            End If
            Return Nothing
        End Function

        Public Function ToUInt16(ByVal provider As System.IFormatProvider) As UInt16 Implements System.IConvertible.ToUInt16
        End Function

        Public Function ToUInt32(ByVal provider As System.IFormatProvider) As UInt32 Implements System.IConvertible.ToUInt32
        End Function

        Public Function ToUInt64(ByVal provider As System.IFormatProvider) As UInt64 Implements System.IConvertible.ToUInt64
        End Function

#End Region

    End Class


    ''' <summary>
    ''' Connects SmallUser to designers. The user is shown by full name and converted to an int by
    ''' id, and a SmallUser can be built from a string or an int.
    ''' </summary>
    Public Class UserConverter
        Inherits ExpandableObjectConverter

        Public Sub New()
        End Sub

        ''' <summary>
        ''' String targets get the full name and Integer targets get the id. Anything else goes to
        ''' the base TypeConverter behaviour.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
                                            ByVal culture As System.Globalization.CultureInfo, _
                                            ByVal value As Object, _
                                            ByVal destinationType As System.Type) As Object

            ' Convert to string
            If destinationType Is GetType(String) AndAlso TypeOf value Is SmallUser Then
                Dim usr As SmallUser = CType(value, SmallUser)
                Return usr.FullName
            End If

            'Return ID
            If destinationType Is GetType(Integer) AndAlso TypeOf value Is SmallUser Then
                Dim usr As SmallUser = CType(value, SmallUser)
                Return usr.IDUsers
            End If

            ' Fall back to default processing
            Return MyBase.ConvertTo(context, culture, value, destinationType)

        End Function

        ''' <summary>
        ''' SmallUser and Integer are reported as targets here. String and other types are left to
        ''' the base answer.
        ''' </summary>
        Public Overloads Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                                ByVal destinationType As System.Type) As Boolean

            ' Allow conversions to SmallUser or Integer
            If destinationType Is GetType(SmallUser) OrElse destinationType Is GetType(Integer) Then
                Return True
            End If
            Return MyBase.CanConvertTo(context, destinationType)

        End Function

        ''' <summary>
        ''' Strings and ints are accepted as sources. Every other source type gets the base answer.
        ''' </summary>
        Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                                ByVal sourceType As System.Type) As Boolean

            ' Allow conversions from int or from string
            If sourceType Is GetType(String) Then
                Return True
            ElseIf sourceType Is GetType(Integer) Then
                Return True
            End If

            ' Do the default behavior
            Return MyBase.CanConvertFrom(context, sourceType)

        End Function

        ''' <summary>
        ''' Numeric input is converted with CType to Integer and passed to the Integer constructor,
        ''' so "42" gives id 42 and "2.5" gives id 2. Input that is not numeric gives id 0, not the
        ''' -1 the string constructor would store, so "bob" becomes id 0. Overflowing numbers are
        ''' rethrown as ArgumentException.
        ''' </summary>
        Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                                ByVal culture As System.Globalization.CultureInfo, _
                                                ByVal value As Object) As Object
            ' Convert from integer or string
            If TypeOf value Is String OrElse TypeOf value Is Integer Then
                Try
                    If (IsNumeric(value)) Then
                        Return New SmallUser(CType(value, Integer))
                    End If
                    Return New SmallUser(0)
                Catch ex As Exception
                    Throw New ArgumentException("Can not convert '" + value + "' to type SmallUser")
                End Try
            End If

            ' Do the default behavior
            Return MyBase.ConvertFrom(context, culture, value)

        End Function

    End Class

    ''' <summary>
    ''' Reports that it can convert neither from nor to any type. A property grid consults
    ''' CanConvertFrom to decide whether typed text is accepted, so a property using this converter
    ''' cannot be edited as text.
    ''' </summary>
    Public Class ReadOnlyConverter
        Inherits TypeConverter

#Region "Constructors"

        ''' <summary> 
        ''' Default constructor 
        ''' </summary> 
        Public Sub New()
            MyBase.New()
        End Sub 'New

#End Region

#Region "CanConvertFrom overrides"

        ''' <summary> 
        ''' Determine if this converter can convert from the specified type 
        ''' </summary> 
        ''' <param name="context"> 
        ''' The context in which the conversion should be performed 
        ''' </param> 
        ''' <param name="sourceType"> 
        ''' The type to convert from 
        ''' </param> 
        ''' <returns> 
        ''' False because nothing can be converted from 
        ''' </returns> 
        Public Overloads Overrides Function CanConvertFrom( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, _
            ByVal sourceType As System.Type) As Boolean

            ' Never "from-able" 
            Return False
        End Function 'CanConvertFrom 

#End Region

        ''' <summary>
        ''' Gives False for every destination type, String included.
        ''' </summary>
        Public Overloads Overrides Function CanConvertTo( _
    ByVal context As System.ComponentModel.ITypeDescriptorContext, _
    ByVal destinationType As System.Type) As Boolean

            Return False
        End Function


    End Class

    ''' <summary>
    ''' Shows a semicolon-separated role list as a count, such as "2 roles", and accepts no input.
    ''' </summary>
    Public Class RoleConverter
        Inherits TypeConverter

#Region "Constructors"

        ''' <summary> 
        ''' Default constructor 
        ''' </summary> 
        Public Sub New()
            MyBase.New()
        End Sub 'New

#End Region

#Region "CanConvertFrom overrides"

        ''' <summary> 
        ''' Determine if this converter can convert from the specified type 
        ''' </summary> 
        ''' <param name="context"> 
        ''' The context in which the conversion should be performed 
        ''' </param> 
        ''' <param name="sourceType"> 
        ''' The type to convert from 
        ''' </param> 
        ''' <returns> 
        ''' False because nothing can be converted from 
        ''' </returns> 
        Public Overloads Overrides Function CanConvertFrom( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, _
            ByVal sourceType As System.Type) As Boolean

            ' Never "from-able" 
            Return False
        End Function 'CanConvertFrom 

#End Region

#Region "CanConvertTo overrides"

        ''' <summary> 
        ''' Determine if this converter can convert to the specified type 
        ''' </summary> 
        ''' <param name="context"> 
        ''' The context in which the conversion should be performed 
        ''' </param> 
        ''' <param name="destinationType"> 
        ''' The type to convert to 
        ''' </param> 
        ''' <returns> 
        ''' True because anything can be converted to a string 
        ''' </returns> 
        Public Overloads Overrides Function CanConvertTo( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, _
            ByVal destinationType As System.Type) As Boolean

            ' Always "to-able" 
            Return True
        End Function 'CanConvertTo 

#End Region

#Region "ConvertFrom overrides"

        ''' <summary> 
        ''' Convert from some other type 
        ''' </summary> 
        ''' <param name="context"> 
        ''' The context in which the conversion should be performed 
        ''' </param> 
        ''' <param name="culture"> 
        ''' Cultural dependency information 
        ''' </param> 
        ''' <param name="value"> 
        ''' The value to convert from 
        ''' </param> 
        ''' <returns> 
        ''' Always Nothing because conversion is not supported 
        ''' </returns> 
        Public Overloads Overrides Function ConvertFrom( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, _
            ByVal culture As System.Globalization.CultureInfo, _
            ByVal value As Object) As Object
            ' Always gives Nothing, matching CanConvertFrom's False, so no role text can be parsed
            ' back.
            Return Nothing
        End Function 'ConvertFrom 

#End Region

#Region "ConvertTo overrides"

        ''' <summary> 
        ''' Convert to some other type 
        ''' </summary> 
        ''' <param name="context"> 
        ''' The context in which the conversion should be performed 
        ''' </param> 
        ''' <param name="culture"> 
        ''' Cultural dependency information 
        ''' </param> 
        ''' <param name="value"> 
        ''' The value to convert from 
        ''' </param> 
        ''' <param name="destinationType"> 
        ''' The type to convert to 
        ''' </param> 
        ''' <returns> 
        ''' The converted value 
        ''' </returns> 
        Public Overloads Overrides Function ConvertTo( _
            ByVal context As System.ComponentModel.ITypeDescriptorContext, _
            ByVal culture As System.Globalization.CultureInfo, _
            ByVal value As Object, _
            ByVal destinationType As System.Type) As Object

            ' The destination type is ignored and the result is always a summary string. CStr
            ' turns the value into text first, and Nothing or empty text gives "No roles".
            If value Is Nothing OrElse CStr(value).Length = 0 Then
                Return "No roles"
            Else
                Dim roleString As String = CStr(value)
                Dim roles() As String
                ' Leading and trailing semicolons are trimmed before splitting. ";admin;editor;"
                ' becomes "admin;editor", which splits into 2 parts and gives "2 roles". ";" alone
                ' trims to empty text, which splits into one part and gives "1 role". "a;;b" gives
                ' "3 roles", because the empty middle part is counted.
                roles = roleString.Trim(";"c).Split(";"c)
                If roles.GetUpperBound(0) = 0 Then
                    Return "1 role"
                Else
                    Return (roles.GetUpperBound(0) + 1) & " roles"
                End If
            End If
        End Function 'ConvertTo 

#End Region

    End Class

    ''' <summary>
    ''' Reuses DecimalConverter for parsing but replaces output with Currency's formatted text.
    ''' </summary>
    Public Class CurrencyConverter
        Inherits DecimalConverter


        ''' <summary>
        ''' Ignores destinationType. Nothing becomes 0, numeric values go through CDec, and other
        ''' values are converted with CStr and passed to the string constructor, which stores 0 for
        ''' text that is not numeric.
        ''' </summary>
        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, _
                                            ByVal value As Object, ByVal destinationType As System.Type) As Object
            Dim tempCurr As Currency
            Try
                If value Is Nothing Then
                    tempCurr = New Currency(0)
                Else
                    If IsNumeric(value) Then
                        tempCurr = New Currency(CDec(value))
                    Else
                        tempCurr = New Currency(CStr(value))
                    End If
                End If
            Catch
                ' Any exception while building the value falls back to 0, so output is always a
                ' formatted amount.
                tempCurr = New Currency(0)
            End Try
            ' Formats with the "c" currency format under the current culture, so 12.5 gives
            ' "$12.50" under en-US.
            Return tempCurr.ToString()
        End Function


    End Class

#Region "T_eInteger Type"

#End Region
End Namespace
