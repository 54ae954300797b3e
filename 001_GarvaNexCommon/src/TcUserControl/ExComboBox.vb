Namespace TcUserControl
    ''' <summary>
    ''' A drop-down list whose items are ListData (display text and value). ItemList sets the
    ''' items and selects the first; SelectedValue is the selected item's ItemValue and
    ''' SelectedText its ItemDisplay. ExSelectionChangeCommitted passes on the box's
    ''' SelectionChangeCommitted with the box itself as sender.
    ''' </summary>
    Public Class ExComboBox
        Inherits UserControl

        <Serializable()>
        Public Class ListData
            Public Property ItemDisplay As String
            Public Property ItemValue As Object
        End Class

        Private WithEvents cmbBox As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Fill, .DisplayMember = "ItemDisplay"}
        Private _itemList As New ArrayList

        Public Event ExSelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            Controls.Add(cmbBox)
            Height = cmbBox.Height
        End Sub

        ''' <summary>The ListData items of the box.</summary>
        Public Property ItemList As ArrayList
            Get
                Return _itemList
            End Get
            Set(ByVal value As ArrayList)
                _itemList = If(value, New ArrayList)
                cmbBox.Items.Clear()
                cmbBox.Items.AddRange(_itemList.ToArray())
                cmbBox.SelectedIndex = If(_itemList.Count > 0, 0, -1)
            End Set
        End Property

        ''' <summary>The window handle of the combo box inside.</summary>
        Public ReadOnly Property BoxHandle As IntPtr
            Get
                Return cmbBox.Handle
            End Get
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return cmbBox.SelectedIndex
            End Get
            Set(ByVal value As Integer)
                cmbBox.SelectedIndex = value
            End Set
        End Property

        Public Property SelectedItem As Object
            Get
                Return cmbBox.SelectedItem
            End Get
            Set(ByVal value As Object)
                cmbBox.SelectedItem = value
            End Set
        End Property

        ''' <summary>The selected item's ItemValue; setting it selects the first item with that value, or none.</summary>
        Public Property SelectedValue As Object
            Get
                Return If(SelectedIndex < 0, Nothing, CType(cmbBox.SelectedItem, ListData).ItemValue)
            End Get
            Set(ByVal value As Object)
                SelectedIndex = _itemList.Cast(Of ListData).ToList().FindIndex(Function(li) Object.Equals(li.ItemValue, value))
            End Set
        End Property

        ''' <summary>The selected item's ItemDisplay, or "" when none is selected.</summary>
        Public ReadOnly Property SelectedText As String
            Get
                Return If(SelectedIndex < 0, "", CType(cmbBox.SelectedItem, ListData).ItemDisplay)
            End Get
        End Property

        Private Sub cmbBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cmbBox.SelectionChangeCommitted
            RaiseEvent ExSelectionChangeCommitted(sender, e)
        End Sub
    End Class
End Namespace
