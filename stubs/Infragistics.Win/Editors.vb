' Stand-in for Infragistics.Win.UltraWinEditors (text, numeric, combo, check, picture editors), .UltraWinProgressBar and .UltraWinSchedule, written from its callers.
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinEditors

    Public Class EditorButton
        Public Sub New()
        End Sub

        Public Sub New(ByVal key As String)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Text As String
        Public Property Width As Integer
        Public Property Tag As Object
        Public Property Appearance As New Appearance()
        Public Property ButtonStyle As UIElementButtonStyle
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
    End Class

    Public Class EditorButtonEventArgs
        Inherits EventArgs
        Private ReadOnly _button As EditorButton

        Public Sub New(ByVal button As EditorButton)
            _button = button
        End Sub

        Public ReadOnly Property Button As EditorButton
            Get
                Return _button
            End Get
        End Property
    End Class

    ''' <summary>The buttons beside an editor: each is a small WinForms button that raises EditorButtonClick.</summary>
    Public Class EditorButtonsCollection
        Inherits System.Collections.ObjectModel.Collection(Of EditorButton)
        Private ReadOnly _owner As Control
        Private ReadOnly _side As DockStyle
        Private ReadOnly _click As Action(Of EditorButton)

        Friend Sub New(ByVal owner As Control, ByVal side As DockStyle, ByVal click As Action(Of EditorButton))
            _owner = owner
            _side = side
            _click = click
        End Sub

        Public Overloads ReadOnly Property Item(ByVal key As String) As EditorButton
            Get
                For Each b As EditorButton In Me
                    If b.Key = key Then Return b
                Next
                Return Nothing
            End Get
        End Property

        Public Sub AddRange(ByVal buttons() As EditorButton)
            For Each b As EditorButton In buttons
                Add(b)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As EditorButton)
            MyBase.InsertItem(index, item)
            Dim btn As New Button()
            btn.Text = If(String.IsNullOrEmpty(item.Text), "...", item.Text)
            btn.Width = If(item.Width > 0, item.Width, 22)
            btn.Dock = _side
            btn.FlatStyle = FlatStyle.System
            AddHandler btn.Click, Sub(s, e) _click(item)
            _owner.Controls.Add(btn)
        End Sub
    End Class

    ''' <summary>A text box editor with a null text shown while empty and optional side buttons.</summary>
    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize
        Private ReadOnly _buttonsRight As EditorButtonsCollection
        Private ReadOnly _buttonsLeft As EditorButtonsCollection

        Public Event EditorButtonClick As EventHandler(Of EditorButtonEventArgs)
        Public Event ValueChanged As EventHandler

        Public Sub New()
            _buttonsRight = New EditorButtonsCollection(Me, DockStyle.Right, Sub(b) RaiseEvent EditorButtonClick(Me, New EditorButtonEventArgs(b)))
            _buttonsLeft = New EditorButtonsCollection(Me, DockStyle.Left, Sub(b) RaiseEvent EditorButtonClick(Me, New EditorButtonEventArgs(b)))
        End Sub

        Public ReadOnly Property ButtonsLeft As EditorButtonsCollection
            Get
                Return _buttonsLeft
            End Get
        End Property

        Public Property AlwaysInEditMode As Boolean
        Public Property NullText As String
        Public Property NullTextAppearance As Appearance
        Public Property Appearance As New Appearance()
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property ButtonStyle As UIElementButtonStyle
        Public Shadows Property BorderStyle As UIElementBorderStyle

        Public ReadOnly Property ButtonsRight As EditorButtonsCollection
            Get
                Return _buttonsRight
            End Get
        End Property

        Public Property Value As Object
            Get
                Return Text
            End Get
            Set(ByVal value As Object)
                Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A numeric editor holding a number.</summary>
    Public Class UltraNumericEditor
        Inherits NumericUpDown
        Implements ISupportInitialize

        Public Sub New()
            Maximum = Decimal.MaxValue
            Minimum = Decimal.MinValue
        End Sub

        Public Property MaxValue As Object
            Get
                Return Maximum
            End Get
            Set(ByVal value As Object)
                Maximum = CDec(value)
            End Set
        End Property

        Public Property MinValue As Object
            Get
                Return Minimum
            End Get
            Set(ByVal value As Object)
                Minimum = CDec(value)
            End Set
        End Property

        Public Property Appearance As New Appearance()
        Public Property DisplayStyle As EmbeddableElementDisplayStyle

        Public Shadows Property Value As Object
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    MyBase.Value = Math.Max(0D, Minimum)
                Else
                    MyBase.Value = Math.Min(Maximum, Math.Max(Minimum, CDec(value)))
                End If
            End Set
        End Property

        Public Shadows Sub BeginInit() Implements ISupportInitialize.BeginInit
            MyBase.BeginInit()
        End Sub

        Public Shadows Sub EndInit() Implements ISupportInitialize.EndInit
            MyBase.EndInit()
        End Sub
    End Class

    ''' <summary>A combo editor: its items are value-list items; Value is the chosen item's DataValue.</summary>
    Public Class UltraComboEditor
        Inherits ComboBox
        Implements ISupportInitialize
        Private _valueList As ValueList

        Private ReadOnly _buttonsRight As EditorButtonsCollection

        Public Event ValueChanged As EventHandler
        Public Event SelectionChanged As EventHandler
        Public Event EditorButtonClick As EventHandler(Of EditorButtonEventArgs)

        Public Sub New()
            _buttonsRight = New EditorButtonsCollection(Me, DockStyle.Right, Sub(b) RaiseEvent EditorButtonClick(Me, New EditorButtonEventArgs(b)))
        End Sub

        Public ReadOnly Property ButtonsRight As EditorButtonsCollection
            Get
                Return _buttonsRight
            End Get
        End Property

        ''' <summary>Typing completes from the items.</summary>
        Public Property AutoComplete As Boolean
            Get
                Return AutoCompleteMode <> Windows.Forms.AutoCompleteMode.None
            End Get
            Set(ByVal value As Boolean)
                AutoCompleteMode = If(value, Windows.Forms.AutoCompleteMode.SuggestAppend, Windows.Forms.AutoCompleteMode.None)
                AutoCompleteSource = If(value, Windows.Forms.AutoCompleteSource.ListItems, Windows.Forms.AutoCompleteSource.None)
            End Set
        End Property

        Public Property HasMRUList As Boolean
        Public Property BorderStyle As UIElementBorderStyle
        Public Property NullTextAppearance As Appearance
        Public Property DisplayStyle As EmbeddableElementDisplayStyle
        Public Property Appearance As New Appearance()
        Public Property NullText As String
        Public Property AutoEdit As Boolean
        Public Property ButtonStyle As UIElementButtonStyle

        ''' <summary>The items as value-list items; kept in step with the combo's own item list.</summary>
        Public ReadOnly Property ValueList As ValueList
            Get
                If _valueList Is Nothing Then _valueList = New ValueList()
                Return _valueList
            End Get
        End Property

        Public Shadows ReadOnly Property Items As ComboItems
            Get
                Return New ComboItems(Me)
            End Get
        End Property

        Public Property Value As Object
            Get
                Dim item As ValueListItem = TryCast(MyBase.SelectedItem, ValueListItem)
                If item IsNot Nothing Then Return item.DataValue
                If MyBase.SelectedItem IsNot Nothing Then Return MyBase.SelectedItem
                If Text = "" Then Return Nothing
                Return Text
            End Get
            Set(ByVal value As Object)
                For i As Integer = 0 To MyBase.Items.Count - 1
                    Dim item As ValueListItem = TryCast(MyBase.Items(i), ValueListItem)
                    If item IsNot Nothing AndAlso (Object.Equals(item.DataValue, value) OrElse (value IsNot Nothing AndAlso item.DataValue IsNot Nothing AndAlso item.DataValue.ToString() = value.ToString())) Then
                        SelectedIndex = i
                        Return
                    End If
                Next
                SelectedIndex = -1
                Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
            End Set
        End Property

        Public Shadows Property SelectedItem As ValueListItem
            Get
                Return TryCast(MyBase.SelectedItem, ValueListItem)
            End Get
            Set(ByVal value As ValueListItem)
                MyBase.SelectedItem = value
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnTextUpdate(ByVal e As EventArgs)
            MyBase.OnTextUpdate(e)
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The combo's item list seen as value-list items.</summary>
        Public Class ComboItems
            Implements IEnumerable
            Private ReadOnly _owner As UltraComboEditor

            Friend Sub New(ByVal owner As UltraComboEditor)
                _owner = owner
            End Sub

            Private ReadOnly Property Inner As ComboBox.ObjectCollection
                Get
                    Return DirectCast(_owner, ComboBox).Items
                End Get
            End Property

            Public ReadOnly Property Count As Integer
                Get
                    Return Inner.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(ByVal index As Integer) As ValueListItem
                Get
                    Return TryCast(Inner(index), ValueListItem)
                End Get
            End Property

            Public Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
                Return Add(New ValueListItem(dataValue, displayText))
            End Function

            Public Function Add(ByVal dataValue As Object) As ValueListItem
                If TypeOf dataValue Is ValueListItem Then Return Add(DirectCast(dataValue, ValueListItem))
                Return Add(New ValueListItem(dataValue))
            End Function

            Public Function Add(ByVal item As ValueListItem) As ValueListItem
                Inner.Add(item)
                _owner.ValueList.ValueListItems.Add(item)
                Return item
            End Function

            Public Sub AddRange(ByVal items() As ValueListItem)
                For Each i As ValueListItem In items
                    Add(i)
                Next
            End Sub

            ''' <summary>The index of this item, or of the item holding this value; -1 when none.</summary>
            Public Function IndexOf(ByVal value As Object) As Integer
                For i As Integer = 0 To Inner.Count - 1
                    Dim item As ValueListItem = TryCast(Inner(i), ValueListItem)
                    If Inner(i) Is value OrElse (item IsNot Nothing AndAlso Object.Equals(item.DataValue, value)) Then Return i
                Next
                Return -1
            End Function

            Public Sub Clear()
                Inner.Clear()
                _owner.ValueList.ValueListItems.Clear()
            End Sub

            Public Sub Remove(ByVal item As ValueListItem)
                Inner.Remove(item)
                _owner.ValueList.ValueListItems.Remove(item)
            End Sub

            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return Inner.GetEnumerator()
            End Function
        End Class
    End Class

    Public Class UltraCheckEditor
        Inherits CheckBox

        Public Shadows Property Appearance As New Appearance()
        Public Property Style As Integer
    End Class

    Public Class UltraPictureBox
        Inherits PictureBox
        Private _image As Object

        Public Shadows Property BorderStyle As UIElementBorderStyle
        Public Property BorderShadowColor As Color
        Public Property Appearance As New Appearance()

        ''' <summary>An Image object; anything else shows nothing.</summary>
        Public Shadows Property Image As Object
            Get
                Return _image
            End Get
            Set(ByVal value As Object)
                _image = value
                MyBase.Image = TryCast(value, Image)
            End Set
        End Property
    End Class

End Namespace

Namespace Global.Infragistics.Win.UltraWinProgressBar

    Public Class UltraProgressBar
        Inherits ProgressBar

        Public Property Appearance As New Infragistics.Win.Appearance()
        Public Property FillAppearance As New Infragistics.Win.Appearance()
        Public Property BorderStyle As Infragistics.Win.UIElementBorderStyle
    End Class

End Namespace

Namespace Global.Infragistics.Win.UltraWinSchedule

    ''' <summary>A date drop-down.</summary>
    Public Class UltraCalendarCombo
        Inherits DateTimePicker
        Implements ISupportInitialize

        Public Property DateButtons As New System.Collections.Generic.List(Of CalendarCombo.DateButton)
        Public Property NonAutoSizeHeight As Integer

        Public Shadows Property Value As Object
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Object)
                If value IsNot Nothing AndAlso Not TypeOf value Is DBNull Then MyBase.Value = CDate(value)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Global.Infragistics.Win.UltraWinSchedule.CalendarCombo

    Public Class DateButton
        Public Property Caption As String
        Public Property Type As Integer
    End Class

End Namespace
