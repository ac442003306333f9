' Stand-in for the Telerik WinForms control library, written for this program, on System.Windows.Forms.
' Each control is the matching WinForms control; BeginInit/EndInit do nothing.
Namespace Telerik.WinControls.UI

    Public Class RadButton
        Inherits Button
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadLabel
        Inherits Label
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadTextBox
        Inherits TextBox
        Implements ISupportInitialize
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class RadProgressBar
        Inherits ProgressBar
        Implements ISupportInitialize
        ' The bar's position.
        Public Property Value1 As Integer
            Get
                ' Telerik's RadProgressBar also has Value2, a second progress value, which this
                ' stub leaves out.
                Return Value
            End Get
            Set(value As Integer)
                Me.Value = value
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' Radio buttons in one container exclude each other (AutoCheck).
    Public Class RadRadioButton
        Inherits RadioButton
        Implements ISupportInitialize
        Public ReadOnly Property IsChecked As Boolean
            Get
                Return Checked
            End Get
        End Property
        Public Property ToggleState As Enumerations.ToggleState
            Get
                Return If(Checked, Enumerations.ToggleState.On, Enumerations.ToggleState.Off)
            End Get
            Set(value As Enumerations.ToggleState)
                Checked = (value = Enumerations.ToggleState.On)
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' A ComboBox in DropDownList style whose items are RadListDataItems.
    Public Class RadDropDownList
        Inherits ComboBox
        Implements ISupportInitialize
        Public Sub New()
            DropDownStyle = ComboBoxStyle.DropDownList
            Items = New RadListDataItemCollection(Me)
        End Sub
        Public Shadows ReadOnly Property Items As RadListDataItemCollection
        Public Shadows ReadOnly Property SelectedItem As RadListDataItem
            Get
                Return MyBase.SelectedItem
            End Get
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ' The list's items, kept in the ComboBox's own item list.
    Public Class RadListDataItemCollection
        Private ReadOnly Owner As ComboBox
        Friend Sub New(Owner As ComboBox)
            Me.Owner = Owner
        End Sub
        ''' <summary>
        ''' Add, Clear, Count and the indexer are all this collection offers, while Telerik's
        ''' RadListDataItemCollection also has members to insert and remove items.
        ''' </summary>
        Public Sub Add(Item As RadListDataItem)
            Item.Owner = Owner
            Owner.Items.Add(Item)
        End Sub
        Public Sub Clear()
            Owner.Items.Clear()
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Owner.Items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(Index As Integer) As RadListDataItem
            Get
                Return Owner.Items(Index)
            End Get
        End Property
    End Class

    Public Class RadListDataItem
        Friend Owner As ComboBox
        Public Property Text As String = ""
        Public Property Tag As Object
        ' Selecting an item makes it the list's selected item.
        Public Property Selected As Boolean
            Get
                Return Owner IsNot Nothing AndAlso Owner.SelectedItem Is Me
            End Get
            Set(value As Boolean)
                If value Then
                    Owner.SelectedItem = Me
                ElseIf Selected Then
                    Owner.SelectedIndex = -1
                End If
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

End Namespace
