Imports System.ComponentModel
Imports System.Drawing.Design
Imports beldaVan.Core.Support.Designers

Namespace Core.Support

    ''' <summary>
    ''' One property of a PropertyBag: its key, display name, type, category and description, the
    ''' editor and converter a PropertyGrid uses for it, and its value.
    ''' </summary>
    Public Class PropertySpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            _Key = key
            _Name = name
            _TypeName = type
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type)
            Me.New(key, name, type.AssemblyQualifiedName)
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            Me.New(key, name, type)
            _Category = category
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type, ByVal category As String)
            Me.New(key, name, type.AssemblyQualifiedName, category)
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            Me.New(key, name, type, category)
            _Description = description
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type, ByVal category As String, ByVal description As String)
            Me.New(key, name, type.AssemblyQualifiedName, category, description)
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            Me.New(key, name, type, category, description)
            InitializeValues(value)
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As System.Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            Me.New(key, name, type.AssemblyQualifiedName, category, description, value)
        End Sub

#End Region

        Private _Key As String
        Private _Name As String
        Private _TypeName As String
        Private _Category As String = ""
        Private _Description As String = ""
        Private _Value As Object
        Private _OrginalValue As Object
        Private _IsReadOnly As Boolean = False
        Private _EditorTypeName As String = ""
        Private _ConverterTypeName As String = ""

        Public ReadOnly Property Key() As String
            Get
                Return _Key
            End Get
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal Value As String)
                _Name = Value
            End Set
        End Property
        Public Property TypeName() As String
            Get
                Return _TypeName
            End Get
            Set(ByVal Value As String)
                _TypeName = Value
            End Set
        End Property
        Public Property Category() As String
            Get
                Return _Category
            End Get
            Set(ByVal Value As String)
                _Category = Value
            End Set
        End Property
        Public Property Description() As String
            Get
                Return _Description
            End Get
            Set(ByVal Value As String)
                _Description = Value
            End Set
        End Property
        Public Property IsReadOnly() As Boolean
            Get
                Return _IsReadOnly
            End Get
            Set(ByVal Value As Boolean)
                _IsReadOnly = Value
            End Set
        End Property
        Public Property EditorTypeName() As String
            Get
                Return _EditorTypeName
            End Get
            Set(ByVal Value As String)
                _EditorTypeName = Value
            End Set
        End Property
        Public Property ConverterTypeName() As String
            Get
                Return _ConverterTypeName
            End Get
            Set(ByVal Value As String)
                _ConverterTypeName = Value
            End Set
        End Property

        ''' <summary>
        ''' The current value, as edited in the grid.
        ''' </summary>
        Public Property Value() As Object
            Get
                Return _Value
            End Get
            Set(ByVal Value As Object)
                _Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The value the spec was loaded with, which a form's Revert goes back to.
        ''' </summary>
        Public ReadOnly Property OrginalValue() As Object
            Get
                Return _OrginalValue
            End Get
        End Property

        ''' <summary>
        ''' Loads the value and remembers it as the original one. DBNull loads as Nothing.
        ''' </summary>
        Public Sub InitializeValues(ByVal value As Object)
            If value Is DBNull.Value Then value = Nothing
            _Value = value
            _OrginalValue = value
        End Sub

        ''' <summary>
        ''' The value as an eInteger, so callers read a key column with RawValue.ToInt32; Nothing
        ''' reads as 0.
        ''' </summary>
        Public ReadOnly Property RawValue() As eInteger
            Get
                Return New eInteger(Value)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The specs of a bag, found by key ignoring case, kept in the order they were added.
    ''' </summary>
    Public Class PropertySpecCollection
        Inherits CollectionBase

        Default Public ReadOnly Property Item(ByVal key As String) As PropertySpec
            Get
                For Each spec As PropertySpec In InnerList
                    If String.Compare(spec.Key, key, True) = 0 Then Return spec
                Next
                Return Nothing
            End Get
        End Property

        Public Function Add(ByVal value As PropertySpec) As Integer
            Return InnerList.Add(value)
        End Function

        Public Function Exists(ByVal key As String) As Boolean
            Return Not Item(key) Is Nothing
        End Function

    End Class

    ''' <summary>
    ''' A set of PropertySpecs shown by a PropertyGrid as the properties of one object. Values are
    ''' read and written through OnGetValue and OnSetValue, which by default use the spec itself.
    ''' </summary>
    <TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class PropertyBag
        Implements ICustomTypeDescriptor

        Private _Properties As New PropertySpecCollection
        Private _DefaultProperty As String
        Private _DisplayProperty As String
        Private _IsReadOnly As Boolean = False

        Public Sub New()
        End Sub

        Public ReadOnly Property Properties() As PropertySpecCollection
            Get
                Return _Properties
            End Get
        End Property
        Public Property DefaultProperty() As String
            Get
                Return _DefaultProperty
            End Get
            Set(ByVal Value As String)
                _DefaultProperty = Value
            End Set
        End Property
        Public Property DisplayProperty() As String
            Get
                Return _DisplayProperty
            End Get
            Set(ByVal Value As String)
                _DisplayProperty = Value
            End Set
        End Property
        ''' <summary>
        ''' Makes every spec of the bag read-only in the grid.
        ''' </summary>
        Public Property IsReadOnly() As Boolean
            Get
                Return _IsReadOnly
            End Get
            Set(ByVal Value As Boolean)
                _IsReadOnly = Value
            End Set
        End Property

        ''' <summary>
        ''' How many specs hold another value than the one they were loaded with.
        ''' </summary>
        Public ReadOnly Property ChangedCount() As Integer
            Get
                Dim count As Integer = 0
                For Each spec As PropertySpec In _Properties
                    If Not Object.Equals(spec.Value, spec.OrginalValue) Then count += 1
                Next
                Return count
            End Get
        End Property

        ''' <summary>
        ''' e.newValue comes in as the spec's value and goes out as the value shown.
        ''' </summary>
        Protected Overridable Sub OnGetValue(ByRef e As PropertySpecEventArgs)
        End Sub

        ''' <summary>
        ''' The spec takes e.newValue unless a handler cancels the change.
        ''' </summary>
        Protected Overridable Sub OnSetValue(ByRef e As PropertySpecEventArgs)
        End Sub

        Friend Function ReadValue(ByVal spec As PropertySpec) As Object
            Dim e As New PropertySpecEventArgs(spec, spec.Value, spec.Value)
            OnGetValue(e)
            Return e.newValue
        End Function

        Friend Sub WriteValue(ByVal spec As PropertySpec, ByVal value As Object)
            Dim e As New PropertySpecEventArgs(spec, value, spec.Value)
            OnSetValue(e)
            If Not e.Cancel Then spec.Value = e.newValue
        End Sub

        ''' <summary>
        ''' The text of the display property, or of the default property when none is set.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim spec As PropertySpec = Nothing
            If Not _DisplayProperty Is Nothing Then spec = _Properties(_DisplayProperty)
            If spec Is Nothing AndAlso Not _DefaultProperty Is Nothing Then spec = _Properties(_DefaultProperty)
            If spec Is Nothing OrElse spec.Value Is Nothing Then Return ""
            Return spec.Value.ToString
        End Function

        ''' <summary>
        ''' The value of the default property as an Integer.
        ''' </summary>
        Public Function ToInt32() As Integer
            If _DefaultProperty Is Nothing OrElse _Properties(_DefaultProperty) Is Nothing Then Return 0
            Return _Properties(_DefaultProperty).RawValue.ToInt32
        End Function

#Region " Forms "

        Public Sub SetAllTextForm(ByVal aForm As DesignerForm)
            For Each spec As PropertySpec In _Properties
                If spec.GetType Is GetType(PropertyTextSpec) Then CType(spec, PropertyTextSpec).Form = aForm
            Next
        End Sub
        Public Sub SetAllHTMLForm(ByVal aForm As DesignerForm)
            For Each spec As PropertySpec In _Properties
                If TypeOf spec Is PropertyHTMLSpec Then CType(spec, PropertyHTMLSpec).Form = aForm
            Next
        End Sub
        Public Sub SetAllUserForm(ByVal aForm As DesignerFormReader)
            For Each spec As PropertySpec In _Properties
                If TypeOf spec Is PropertyUserSpec Then CType(spec, PropertyUserSpec).Form = aForm
            Next
        End Sub
        Public Sub SetAllRoleForm(ByVal aForm As DesignerForm)
            For Each spec As PropertySpec In _Properties
                If TypeOf spec Is PropertyRoleSpec Then CType(spec, PropertyRoleSpec).Form = aForm
            Next
        End Sub

#End Region

#Region " PropertySpecDescriptor "

        ''' <summary>
        ''' Shows one spec to a PropertyGrid, with its category, description, editor and converter.
        ''' </summary>
        Public Class PropertySpecDescriptor
            Inherits PropertyDescriptor

            Private _Bag As PropertyBag
            Private _Item As PropertySpec

            Public Sub New(ByVal item As PropertySpec, ByVal bag As PropertyBag, ByVal attrs() As Attribute)
                MyBase.New(item.Key, attrs)
                _Bag = bag
                _Item = item
            End Sub

            Public ReadOnly Property Item() As PropertySpec
                Get
                    Return _Item
                End Get
            End Property

            Public Overrides ReadOnly Property DisplayName() As String
                Get
                    If _Item.Name Is Nothing OrElse _Item.Name.Length = 0 Then Return _Item.Key
                    Return _Item.Name
                End Get
            End Property
            Public Overrides ReadOnly Property ComponentType() As System.Type
                Get
                    Return _Bag.GetType
                End Get
            End Property
            Public Overrides ReadOnly Property IsReadOnly() As Boolean
                Get
                    Return _Item.IsReadOnly OrElse _Bag.IsReadOnly
                End Get
            End Property
            Public Overrides ReadOnly Property PropertyType() As System.Type
                Get
                    Dim aType As System.Type = Nothing
                    If Not _Item.TypeName Is Nothing Then aType = System.Type.GetType(_Item.TypeName, False, True)
                    If aType Is Nothing Then aType = GetType(Object)
                    Return aType
                End Get
            End Property
            Public Overrides Function CanResetValue(ByVal component As Object) As Boolean
                Return False
            End Function
            Public Overrides Sub ResetValue(ByVal component As Object)
            End Sub
            Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
                Return False
            End Function
            Public Overrides Function GetValue(ByVal component As Object) As Object
                Return _Bag.ReadValue(_Item)
            End Function
            Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
                _Bag.WriteValue(_Item, value)
                OnValueChanged(component, EventArgs.Empty)
            End Sub
        End Class

#End Region

#Region " ICustomTypeDescriptor "

        Private Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
            Return TypeDescriptor.GetAttributes(Me, True)
        End Function
        Private Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
            Return TypeDescriptor.GetClassName(Me, True)
        End Function
        Private Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
            Return TypeDescriptor.GetComponentName(Me, True)
        End Function
        Private Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
            Return TypeDescriptor.GetConverter(Me, True)
        End Function
        Private Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
            Return TypeDescriptor.GetDefaultEvent(Me, True)
        End Function
        Private Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
            If _DefaultProperty Is Nothing Then Return Nothing
            Return GetProperties(Nothing).Find(_DefaultProperty, True)
        End Function
        Private Function GetEditor(ByVal editorBaseType As System.Type) As Object Implements ICustomTypeDescriptor.GetEditor
            Return TypeDescriptor.GetEditor(Me, editorBaseType, True)
        End Function
        Private Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, True)
        End Function
        Private Function GetEvents(ByVal attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
            Return TypeDescriptor.GetEvents(Me, attributes, True)
        End Function
        Private Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Return GetProperties(New Attribute() {})
        End Function
        Private Function GetProperties(ByVal attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
            Dim props As New ArrayList
            For Each spec As PropertySpec In _Properties
                Dim attrs As New ArrayList
                If Not spec.Category Is Nothing AndAlso spec.Category.Length > 0 Then attrs.Add(New CategoryAttribute(spec.Category))
                If Not spec.Description Is Nothing AndAlso spec.Description.Length > 0 Then attrs.Add(New DescriptionAttribute(spec.Description))
                If Not spec.EditorTypeName Is Nothing AndAlso spec.EditorTypeName.Length > 0 Then attrs.Add(New EditorAttribute(spec.EditorTypeName, GetType(UITypeEditor)))
                If Not spec.ConverterTypeName Is Nothing AndAlso spec.ConverterTypeName.Length > 0 Then attrs.Add(New TypeConverterAttribute(spec.ConverterTypeName))
                If spec.IsReadOnly OrElse _IsReadOnly Then attrs.Add(ReadOnlyAttribute.Yes)
                props.Add(New PropertySpecDescriptor(spec, Me, CType(attrs.ToArray(GetType(Attribute)), Attribute())))
            Next
            Return New PropertyDescriptorCollection(CType(props.ToArray(GetType(PropertyDescriptor)), PropertyDescriptor()))
        End Function
        Private Function GetPropertyOwner(ByVal pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
            Return Me
        End Function

#End Region

    End Class

End Namespace
