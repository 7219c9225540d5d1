' Defines property specifications that extend PropertySpec by choosing the editor and converter a
' property grid should use, written as assembly-qualified type names into EditorTypeName and
' ConverterTypeName once the base constructor has run. The list spec holds a key-to-display
' Hashtable, filled directly or from one table of a DataSet, and translates the current Value
' through it. The form specs hold a DesignerForm, and the text, HTML, read, user and role variants
' each begin with a fresh EditText. The read spec exposes that form as a DesignerFormReader and
' passes record reads to it. The file and folder specs report an unset Value as an empty string
' and each own a dialog that callers may replace.
Imports System.Data
Imports System.Collections
Imports System.ComponentModel
Imports PriteLix.cssBELDANIA
Imports beldaVan.Core.Support.Designers
Imports beldaVan.Core.Support.Designers.Forms
Imports System.Windows.Forms

Namespace Core.Support

    ''' <summary>
    ''' Every constructor calls the matching PropertySpec overload first and only then sets
    ''' EditorTypeName, so the list-box editor replaces whatever the base constructor chose. Only
    ''' the string-typed seven-argument overload accepts initial items. With a Type, fill the list
    ''' afterwards through SetListItems or ListItems.
    ''' </summary>
    Public Class PropertyListSpec
        Inherits PropertySpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            ' An assembly-qualified name carries the assembly as well as the type, so Type.GetType
            ' can later resolve the editor from outside this assembly.
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        ''' <summary>
        ''' The String and Type overloads differ only in how the value type is handed to
        ''' PropertySpec. The editor assignment after that call is the same in both.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal listItems As Hashtable)
            MyBase.New(key, name, type, category, description, value)
            EditorTypeName = GetType(Designers.ListBoxEditor).AssemblyQualifiedName
            ' The caller's table is stored by reference, so entries the caller adds later show up
            ' in DataText. Passing Nothing leaves the spec with no table, which DataText allows
            ' for.
            _listHash = listItems
        End Sub

#End Region

        ''' <summary>
        ''' Each instance starts with its own empty table. In VB the field initializer runs after
        ''' MyBase.New and before the rest of the constructor body, which is why the listItems
        ''' overload can still replace it.
        ''' </summary>
        Protected _listHash As New Hashtable

        ''' <summary>
        ''' Swaps in the given table by reference, with the same effect as the ListItems setter.
        ''' </summary>
        Public Sub SetListItems(ByVal aHash As Hashtable)
            _listHash = aHash
        End Sub

        ''' <summary>
        ''' The getter returns the live table rather than a copy, so edits made through it change
        ''' DataText at once.
        ''' </summary>
        Public Property ListItems() As Hashtable
            Set(ByVal Value As Hashtable)
                _listHash = Value
            End Set
            Get
                Return _listHash
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the lookup from one table of aDS: each row's primaryKey column becomes a key
        ''' and its displayKey column the shown text. For example, rows (ID=1, Name="Red") and
        ''' (ID=2, Name="Blue") with SetListItems(ds, "ID", "Name") give {1:"Red", 2:"Blue"}. A bad
        ''' TableIndex throws before the old table is replaced. A bad column name throws inside the
        ''' loop, after the old table has already been replaced by a new, partly filled one.
        ''' </summary>
        Public Sub SetListItems(ByVal aDS As DataSet, ByVal primaryKey As String, Optional ByVal displayKey As String = "", Optional ByVal TableIndex As Integer = 0)
            ' An omitted or empty displayKey makes each key display itself, so the same rows would
            ' give {1:1, 2:2}.
            If displayKey Is Nothing OrElse displayKey.Length = 0 Then
                displayKey = primaryKey
            End If

            ' An unfiltered DataView uses its default CurrentRows state filter, so rows marked
            ' deleted are not enumerated and their values never reach the table.
            Dim aDV As New DataView(aDS.Tables(TableIndex))
            ' A new table is made rather than clearing the old one, so a Hashtable the caller
            ' passed in earlier is left as it was.
            _listHash = New Hashtable


            Dim aDRV As DataRowView
            For Each aDRV In aDV
                ' Duplicate keys do not throw: a later row's display value overwrites an earlier
                ' one, so rows (1,"Red") and (1,"Crimson") leave {1:"Crimson"}. Keys keep the
                ' column's boxed type, and DBNull.Value from an empty cell is an ordinary key.
                If _listHash.ContainsKey(aDRV(primaryKey)) Then
                    _listHash(aDRV(primaryKey)) = aDRV(displayKey)
                Else
                    _listHash.Add(aDRV(primaryKey), aDRV(displayKey))
                End If
            Next
        End Sub


        ''' <summary>
        ''' Maps the current Value to its display text. Hashtable compares keys with Equals on the
        ''' boxed objects, so the type must match. With {3:"Red"} built from an Integer column, an
        ''' Integer Value of 3 gives "Red", but "3" or a Long 3 finds no entry and comes back as is,
        ''' converted to the text "3". With no table it likewise returns Value itself, and with no
        ''' Value it returns Nothing.
        ''' </summary>
        Public ReadOnly Property DataText() As String
            Get
                ' AndAlso stops before ContainsKey when Value is Nothing, because
                ' Hashtable.ContainsKey throws ArgumentNullException for a null key.
                If Not _listHash Is Nothing AndAlso Not Value Is Nothing AndAlso _listHash.ContainsKey(Value) Then
                    Return _listHash(Value)
                Else
                    Return Value
                End If
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A spec edited through FormEditor that carries a DesignerForm next to its value. Every
    ''' constructor sets the editor after the base call. Only the string-typed seven-argument
    ''' overload takes a form; the others leave Form as Nothing until it is set or a subclass
    ''' assigns one.
    ''' </summary>
    Public Class PropertyFormSpec
        Inherits PropertySpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
        End Sub
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal Form As DesignerForm)
            MyBase.New(key, name, type, category, description, value)
            EditorTypeName = GetType(Designers.FormEditor).AssemblyQualifiedName
            ' The form is kept by reference, so a form passed to several specs is one shared
            ' object.
            _aForm = Form
        End Sub

#End Region

        ''' <summary>
        ''' The field is declared as Form, but in this class it is written only through the
        ''' DesignerForm-typed setter and the constructor above. The getter therefore hands back the
        ''' same object that was stored, or Nothing.
        ''' </summary>
        Private _aForm As Form
        Public Property Form() As DesignerForm
            Set(ByVal Value As DesignerForm)
                _aForm = Value
            End Set
            Get
                Return _aForm
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Adds a maximum length to a form spec and gives each instance its own new EditText through
    ''' the inherited Form setter. The FormEditor set by the base constructor stays in place.
    ''' MaxLength is 0 unless one of the two seven-argument overloads or the setter changes it.
    ''' </summary>
    Public Class PropertyTextSpec
        Inherits PropertyFormSpec

#Region " Constructors "

        ''' <summary>
        ''' The initializer runs before the constructor body, so the value passed to a maxLength
        ''' overload replaces this 0.
        ''' </summary>
        Private _MaxLength As Integer = 0

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            ' Each construction creates a separate EditText. Two specs share a form only if a
            ' caller assigns the same one to both.
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            ' The form is created before the length is stored. The two assignments touch different
            ' fields, so their order does not affect the result.
            _MaxLength = maxLength
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            _MaxLength = maxLength
        End Sub

#End Region

        Public Property MaxLength() As Integer
            Set(ByVal value As Integer)
                _MaxLength = value
            End Set
            Get
                Return _MaxLength
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Differs from the text spec only in construction. The base constructor already assigns an
    ''' EditText, and each overload here assigns another new one, so the form left in Form is the
    ''' one created in this class.
    ''' </summary>
    Public Class PropertyHTMLSpec
        Inherits PropertyTextSpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
        End Sub

        ''' <summary>
        ''' Calls the six-argument base overload rather than PropertyTextSpec's seven-argument one,
        ''' so the length is stored afterwards through the property and ends with the same value.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            ' Me. is required: VB names are case-insensitive, so a bare MaxLength here would mean
            ' the maxLength parameter itself.
            Me.MaxLength = maxLength
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            Me.MaxLength = maxLength
        End Sub

#End Region
    End Class

    ''' <summary>
    ''' A form spec displayed through ReadOnlyConverter whose form is read back as a
    ''' DesignerFormReader. The constructors assign through MyBase.Form, the DesignerForm-typed
    ''' property, so the EditText is stored without going through the DesignerFormReader-typed
    ''' setter declared below.
    ''' </summary>
    Public Class PropertyReadSpec
        Inherits PropertyFormSpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            MyBase.Form = New EditText
            ' The converter name is set after the form in every overload, and PropertyUserSpec
            ' inherits this choice because it only forwards to these constructors.
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            MyBase.Form = New EditText
            ConverterTypeName = GetType(Designers.ReadOnlyConverter).AssemblyQualifiedName
        End Sub

#End Region


        ''' <summary>
        ''' Shadows, not Overrides: code that holds the object as a PropertyFormSpec sees the
        ''' DesignerForm-typed base property, while code that holds it as a PropertyReadSpec or
        ''' subclass sees this one. Both reach the same stored form.
        ''' </summary>
        Public Shadows Property Form() As DesignerFormReader
            Set(ByVal Value As DesignerFormReader)
                MyBase.Form = Value
            End Set
            Get
                ' A stored Nothing casts to Nothing without error. Any stored form that is not a
                ' DesignerFormReader makes CType throw; the exception is swallowed and Nothing is
                ' returned, so callers must check the result.
                Try
                    Return CType(MyBase.Form, DesignerFormReader)
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        ''' <summary>
        ''' Asks the form for the text of record ID when it is a DesignerFormReader, for example
        ''' returning whatever that reader's ReadData(42) gives for ID 42. Otherwise it returns the
        ''' literal "n/a", including when Form is Nothing, since TypeOf Nothing Is
        ''' DesignerFormReader is False.
        ''' </summary>
        Public Function ReadData(ByVal ID As Integer) As String
            ' Form here is this class's shadowed getter, so a failed cast has already been turned
            ' into Nothing before this test runs.
            If TypeOf Form Is DesignerFormReader Then
                Return Form.ReadData(ID)
            Else
                Return "n/a"
            End If
        End Function
    End Class

    ''' <summary>
    ''' Keeps the read-only converter, ReadData and the EditText of PropertyReadSpec until
    ''' PropertyBag.SetAllUserForm hands it a DesignerFormReader.
    ''' </summary>
    Public Class PropertyUserSpec
        Inherits PropertyReadSpec

#Region " Constructors "

        ''' <summary>
        ''' Every overload forwards its arguments to PropertyReadSpec without adding anything, so
        ''' the editor, converter, EditText and ReadData behaviour all come from there.
        ''' </summary>
        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            ' Only six arguments are passed on, matching the base overload that has no length.
            MyBase.New(key, name, type, category, description, value)
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' A form spec displayed through RoleConverter, with its own read-only MaxLength that is
    ''' separate from PropertyTextSpec's because the two classes share only PropertyFormSpec. The
    ''' default of 500 holds unless a seven-argument overload passes another value, and nothing in
    ''' the class changes it later.
    ''' </summary>
    Public Class PropertyRoleSpec
        Inherits PropertyFormSpec

#Region " Constructors "

        ''' <summary>
        ''' The initializer runs before the constructor body, so the seven-argument overloads
        ''' replace this 500.
        ''' </summary>
        Private _MaxLength As Integer = 500

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)
            ' Each overload sets the form before the converter name. They are separate fields, so
            ' either order leaves the same state.
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            ' Stored before the converter name; the order does not matter because the two
            ' assignments are independent.
            _MaxLength = maxLength
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As Object, ByVal maxLength As Integer)
            MyBase.New(key, name, type, category, description, value)
            Form = New EditText
            _MaxLength = maxLength
            ConverterTypeName = GetType(Designers.RoleConverter).AssemblyQualifiedName
        End Sub

#End Region

        ''' <summary>
        ''' There is no setter, so the length is fixed once construction ends.
        ''' </summary>
        ReadOnly Property MaxLength() As Integer
            Get
                Return _MaxLength
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Pairs FileNameEditor with ExpandableObjectConverter and a per-instance OpenFileDialog. The
    ''' initial value parameters here are typed String rather than Object. Only the Type-based
    ''' seven-argument overload accepts a prepared dialog; the other overloads keep the one from the
    ''' field initializer.
    ''' </summary>
    Public Class PropertyFileSpec
        Inherits PropertySpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ' ExpandableObjectConverter lets a property grid show the value's own public
            ' properties as child rows under this entry.
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As String)
            MyBase.New(key, name, type, category, description, value)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As String)
            MyBase.New(key, name, type, category, description, value)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As String, ByVal OpenFile As OpenFileDialog)
            MyBase.New(key, name, type, category, description, value)

            EditorTypeName = GetType(FileNameEditor).AssemblyQualifiedName
            ConverterTypeName = GetType(ExpandableObjectConverter).AssemblyQualifiedName
            ' Stored by reference after the initializer's dialog has been created, so the caller's
            ' dialog replaces it and may be shared between specs.
            _OpenFileDialog = OpenFile
        End Sub
#End Region

        ''' <summary>
        ''' Shadows the base Value only for code holding a PropertyFileSpec reference. Through a
        ''' PropertySpec reference the raw stored value, which may be Nothing, is still seen.
        ''' </summary>
        Public Shadows Property Value() As String
            Set(Value As String)
                MyBase.Value = Value
            End Set
            Get
                ' Nothing becomes "", so callers can use Length without a null test. Any other
                ' stored object is converted to text on return, so a stored 5 comes back as "5".
                Return If(MyBase.Value Is Nothing, "", MyBase.Value)
            End Get
        End Property

        ''' <summary>
        ''' A new dialog is created for each instance during construction, unless the seven-argument
        ''' overload then replaces it.
        ''' </summary>
        Private _OpenFileDialog As OpenFileDialog = New OpenFileDialog
        Public Property OpenFileDialog() As OpenFileDialog
            Set(ByVal Value As OpenFileDialog)
                _OpenFileDialog = Value
            End Set
            Get
                Return _OpenFileDialog
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Built like the file spec but with FolderEditor and a FolderBrowserDialog. It assigns no
    ''' converter, so ConverterTypeName keeps whatever the base constructor left there.
    ''' </summary>
    Public Class PropertyFolderSpec
        Inherits PropertySpec

#Region " Constructors "

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String)
            MyBase.New(key, name, type)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type)
            MyBase.New(key, name, type)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String)
            MyBase.New(key, name, type, category)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String)
            MyBase.New(key, name, type, category)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String)
            MyBase.New(key, name, type, category, description)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As String, ByVal category As String, ByVal description As String, ByVal value As String)
            MyBase.New(key, name, type, category, description, value)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As String)
            MyBase.New(key, name, type, category, description, value)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
        End Sub

        Public Sub New(ByVal key As String, ByVal name As String, ByVal type As Type, ByVal category As String, ByVal description As String, ByVal value As String, ByVal BrowseDir As FolderBrowserDialog)
            MyBase.New(key, name, type, category, description, value)

            EditorTypeName = GetType(FolderEditor).AssemblyQualifiedName
            ' The caller's dialog replaces the one the field initializer has already created and
            ' is kept by reference.
            _FolderBrowserDialog = BrowseDir
        End Sub
#End Region

        ''' <summary>
        ''' As in the file spec, this Value is seen only through a PropertyFolderSpec reference, and
        ''' an unset value reads as "".
        ''' </summary>
        Public Shadows Property Value() As String
            Set(Value As String)
                MyBase.Value = Value
            End Set
            Get
                Return If(MyBase.Value Is Nothing, "", MyBase.Value)
            End Get
        End Property


        ''' <summary>
        ''' Every instance gets its own dialog at construction, so browsing settings changed on one
        ''' spec do not affect another unless a caller shares a dialog.
        ''' </summary>
        Private _FolderBrowserDialog As FolderBrowserDialog = New FolderBrowserDialog
        Public Property FolderBrowserDialog() As FolderBrowserDialog
            Set(ByVal Value As FolderBrowserDialog)
                _FolderBrowserDialog = Value
            End Set
            Get
                Return _FolderBrowserDialog
            End Get
        End Property

    End Class

End Namespace
