Imports System.ComponentModel

Namespace Control
    ''' <summary>
    ''' Grid whose rows are added and removed through two outside buttons, enabled only while the
    ''' grid is not ReadOnly. RowEditing is the index of the row with a cell in edit (-1 for
    ''' none); RowValid is kept for the screen.
    ''' </summary>
    Public Class WICDataGridView
        Inherits DataGridView

#Region " Fields "
        Private _addRowButton As Button
        Private _removeRowButton As Button
        Private _rowEditing As Integer = -1
        ''' <summary>True while the current cell moves.</summary>
        Private _moving As Boolean
        ''' <summary>The bound list, watched for resets.</summary>
        Private _boundList As IBindingList
        ''' <summary>Names of the item properties the columns were last bound to.</summary>
        Private _boundProperties As String
#End Region

#Region " Properties "
        ''' <summary>Button that adds a row; enabled only while the grid is not ReadOnly.</summary>
        Public Property AddRowButton() As Button
            Get
                Return _addRowButton
            End Get
            Set(ByVal value As Button)
                _addRowButton = value
                EnableButtons()
            End Set
        End Property

        ''' <summary>Button that removes a row; enabled only while the grid is not ReadOnly.</summary>
        Public Property RemoveRowButton() As Button
            Get
                Return _removeRowButton
            End Get
            Set(ByVal value As Button)
                _removeRowButton = value
                EnableButtons()
            End Set
        End Property

        ''' <summary>Index of the row with a cell in edit; -1 when none is.</summary>
        Public Property RowEditing() As Integer
            Get
                Return _rowEditing
            End Get
            Set(ByVal value As Integer)
                _rowEditing = value
            End Set
        End Property

        ''' <summary>
        ''' The current cell. When none is current but the list has a current item, that item's
        ''' cell in the first visible column is made current first (Mono's grid leaves none once
        ''' an item is added to an empty list).
        ''' </summary>
        Public Shadows Property CurrentCell() As DataGridViewCell
            Get
                If MyBase.CurrentCell Is Nothing AndAlso DataSource IsNot Nothing AndAlso BindingContext IsNot Nothing Then
                    Dim position As Integer = BindingContext(DataSource, DataMember).Position
                    Dim column As DataGridViewColumn = Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
                    If column IsNot Nothing AndAlso position >= 0 AndAlso position < Rows.Count Then
                        MyBase.CurrentCell = Item(column.Index, position)
                    End If
                End If
                Return MyBase.CurrentCell
            End Get
            Set(ByVal value As DataGridViewCell)
                MyBase.CurrentCell = value
            End Set
        End Property

        ''' <summary>Whether the rows passed the screen's last validation.</summary>
        Public Property RowValid() As Boolean = True
#End Region

        ''' <summary>
        ''' Applies the shared grid look: rows only come and go through the two buttons, single
        ''' border, bold column headers.
        ''' </summary>
        Public Sub SetGridStyle()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            BorderStyle = BorderStyle.FixedSingle
            EnableHeadersVisualStyles = False
            ColumnHeadersDefaultCellStyle.Font = New Font(ColumnHeadersDefaultCellStyle.Font, FontStyle.Bold)
            EnableButtons()
        End Sub

#Region " Overrides "
        ''' <summary>Follows ReadOnly with the two buttons; a cell in edit leaves it on ReadOnly.</summary>
        Protected Overrides Sub OnReadOnlyChanged(ByVal e As EventArgs)
            If [ReadOnly] Then
                EndEdit()
            End If
            MyBase.OnReadOnlyChanged(e)
            EnableButtons()
        End Sub

        ''' <summary>
        ''' No cell goes into edit while ReadOnly, nor by a mere move of the current cell while the
        ''' grid has not the focus (Mono's grid starts one there, then commits it and takes the
        ''' focus when the bound list is reset).
        ''' </summary>
        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            e.Cancel = [ReadOnly] OrElse (_moving AndAlso Not ContainsFocus)
            MyBase.OnCellBeginEdit(e)
            If Not e.Cancel Then
                _rowEditing = e.RowIndex
            End If
        End Sub

        Protected Overrides Function SetCurrentCellAddressCore(ByVal columnIndex As Integer, ByVal rowIndex As Integer, ByVal setAnchorCellAddress As Boolean, ByVal validateCurrentCell As Boolean, ByVal throughMouseClick As Boolean) As Boolean
            _moving = True
            Try
                Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
            Finally
                _moving = False
            End Try
        End Function

        ''' <summary>Leaving the grid ends the edit, as .NET's grid does (Mono's keeps it).</summary>
        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            If IsCurrentCellInEditMode Then
                EndEdit(DataGridViewDataErrorContexts.LeaveControl)
            End If
            MyBase.OnLeave(e)
        End Sub

        ''' <summary>
        ''' A value committed from a cell in edit is reported once the edit has ended: Mono's grid
        ''' commits again, without end, when a handler resets the bound list meanwhile.
        ''' </summary>
        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            If IsCurrentCellInEditMode Then
                BeginInvoke(New MethodInvoker(Sub() MyBase.OnCellValueChanged(e)))
            Else
                MyBase.OnCellValueChanged(e)
            End If
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            _rowEditing = -1
            MyBase.OnCellEndEdit(e)
        End Sub
#End Region

        ''' <summary>Binds the columns to the item properties of the new source.</summary>
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            MyBase.OnDataSourceChanged(e)
            If _boundList IsNot Nothing Then
                RemoveHandler _boundList.ListChanged, AddressOf BoundList_ListChanged
            End If
            _boundList = TryCast(DataSource, IBindingList)
            If _boundList IsNot Nothing Then
                AddHandler _boundList.ListChanged, AddressOf BoundList_ListChanged
            End If
            _boundProperties = ItemPropertyNames()
        End Sub

        ''' <summary>
        ''' Binds the source again when a reset brings other item properties (a child list that
        ''' had no parent item before): Mono's grid keeps its columns on the old properties. An
        ''' added item becomes current, as .NET's BindingSource.AddNew makes it and Mono's does not.
        ''' </summary>
        Private Sub BoundList_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            If e.ListChangedType = ListChangedType.ItemAdded AndAlso BindingContext IsNot Nothing Then
                BindingContext(DataSource, DataMember).Position = e.NewIndex
            ElseIf e.ListChangedType = ListChangedType.Reset AndAlso ItemPropertyNames() <> _boundProperties Then
                Dim source As Object = DataSource
                DataSource = Nothing
                DataSource = source
            End If
        End Sub

        ''' <summary>Item property names of a typed source such as a BindingSource.</summary>
        Private Function ItemPropertyNames() As String
            Dim typed As ITypedList = TryCast(DataSource, ITypedList)
            If typed Is Nothing Then
                Return Nothing
            End If
            Return String.Join(",", typed.GetItemProperties(Nothing).Cast(Of PropertyDescriptor)().Select(Function(p) p.Name))
        End Function

        Private Sub EnableButtons()
            If _addRowButton IsNot Nothing Then
                _addRowButton.Enabled = Not [ReadOnly]
            End If
            If _removeRowButton IsNot Nothing Then
                _removeRowButton.Enabled = Not [ReadOnly]
            End If
        End Sub
    End Class
End Namespace
