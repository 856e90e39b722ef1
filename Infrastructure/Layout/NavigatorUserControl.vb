Namespace Layout
    ''' <summary>
    ''' Navigator bar of BaseClass_Navigator_Form: a caption, a combo listing the items of a
    ''' BindingSource (choosing one moves the position, and it follows the position), Previous
    ''' and Next, and Add, Edit and Delete buttons shown by their ...IsUsed flags and enabled by
    ''' their ...IsEnabled flags.
    ''' </summary>
    Public Class NavigatorUserControl
        Inherits UserControl

#Region " Fields "
        ''' <summary>Caption in front of the combo; shows NavigatorLabelText.</summary>
        Public ReadOnly lblNavigatorLeft As New Label()
        ''' <summary>Lists the items of BindingSource; follows and sets its position.</summary>
        Public ReadOnly cboNavigator As New ComboBox()

        Private ReadOnly _btnPrevious As New Button()
        Private ReadOnly _btnNext As New Button()
        Private ReadOnly _btnAdd As New Button()
        Private ReadOnly _btnEdit As New Button()
        Private ReadOnly _btnDelete As New Button()
        Private _bindingSource As BindingSource
        Private _enableNavigation As Boolean = True
        Private _addIsUsed As Boolean = True
        Private _addIsEnabled As Boolean
        Private _deleteIsUsed As Boolean = True
        Private _deleteIsEnabled As Boolean
        Private _editIsUsed As Boolean = True
        Private _editIsEnabled As Boolean
        ''' <summary>Whether the form's security lets the current item be edited.</summary>
        Private _editAllowed As Boolean
        ''' <summary>Item seen by the last TakeCurrentChanged call.</summary>
        Private _lastCurrent As Object = New Object()
#End Region

        ''' <summary>Previous was clicked.</summary>
        Friend Event MovePreviousClick As EventHandler
        ''' <summary>Next was clicked.</summary>
        Friend Event MoveNextClick As EventHandler
        ''' <summary>Edit was clicked.</summary>
        Friend Event EditClick As EventHandler

        ''' <summary>Builds the bar; Add, Edit and Delete start disabled.</summary>
        Public Sub New()
            MyBase.New()
            lblNavigatorLeft.Size = New Size(130, 22)
            lblNavigatorLeft.TextAlign = ContentAlignment.MiddleRight
            cboNavigator.DropDownStyle = ComboBoxStyle.DropDownList
            cboNavigator.Size = New Size(300, 21)
            SetButton(_btnPrevious, "<", 30, True)
            SetButton(_btnNext, ">", 30, True)
            SetButton(_btnAdd, "Add", 60, False)
            SetButton(_btnEdit, "Edit", 60, False)
            SetButton(_btnDelete, "Delete", 60, False)
            Dim bar As New FlowLayoutPanel()
            bar.Dock = DockStyle.Fill
            bar.WrapContents = False
            bar.Controls.AddRange(New System.Windows.Forms.Control() {lblNavigatorLeft, cboNavigator, _btnPrevious, _btnNext, _btnAdd, _btnEdit, _btnDelete})
            For Each child As System.Windows.Forms.Control In bar.Controls
                child.Margin = New Padding(1)
            Next
            Controls.Add(bar)
            Size = New Size(796, 25)
            AddHandler _btnPrevious.Click, Sub(sender, e) RaiseEvent MovePreviousClick(Me, e)
            AddHandler _btnNext.Click, Sub(sender, e) RaiseEvent MoveNextClick(Me, e)
            AddHandler _btnEdit.Click, Sub(sender, e) RaiseEvent EditClick(Me, e)
            AddHandler cboNavigator.SelectedIndexChanged, AddressOf cboNavigator_SelectedIndexChanged
        End Sub

        Private Shared Sub SetButton(ByVal button As Button, ByVal text As String, ByVal width As Integer, ByVal enabled As Boolean)
            button.Text = text
            button.Size = New Size(width, 23)
            button.Enabled = enabled
        End Sub

#Region " Binding "
        ''' <summary>The list navigated; the combo shows its items and follows its position.</summary>
        Public Property BindingSource() As BindingSource
            Get
                Return _bindingSource
            End Get
            Set(ByVal value As BindingSource)
                If _bindingSource IsNot Nothing Then
                    RemoveHandler _bindingSource.ListChanged, AddressOf BindingSource_ListChanged
                    RemoveHandler _bindingSource.PositionChanged, AddressOf BindingSource_PositionChanged
                End If
                _bindingSource = value
                If value IsNot Nothing Then
                    AddHandler value.ListChanged, AddressOf BindingSource_ListChanged
                    AddHandler value.PositionChanged, AddressOf BindingSource_PositionChanged
                End If
                ResetCurrent()
            End Set
        End Property

        ''' <summary>Property of an item the combo shows.</summary>
        Public Property DisplayMember() As String
            Get
                Return cboNavigator.DisplayMember
            End Get
            Set(ByVal value As String)
                cboNavigator.DisplayMember = value
            End Set
        End Property

        ''' <summary>Property of an item that identifies it (kept for the screens).</summary>
        Public Property ValueMember() As String

        ''' <summary>
        ''' Re-reads the list into the combo, and makes the form's next SetSecurity treat the
        ''' current item as newly reached (so edit mode ends).
        ''' </summary>
        Public Sub ResetCurrent()
            _lastCurrent = New Object()
            FillCombo()
        End Sub

        ''' <summary>True when BindingSource.Current is another item than at the last call.</summary>
        Friend Function TakeCurrentChanged() As Boolean
            Dim current As Object = If(_bindingSource Is Nothing, Nothing, _bindingSource.Current)
            TakeCurrentChanged = current IsNot _lastCurrent
            _lastCurrent = current
        End Function

        ''' <summary>
        ''' Lists the items in the combo and selects the current one. The combo is filled here
        ''' rather than bound, as Mono's bound combo loses its selection on every list reset.
        ''' </summary>
        Private Sub FillCombo()
            cboNavigator.BeginUpdate()
            cboNavigator.Items.Clear()
            If _bindingSource IsNot Nothing Then
                For Each item As Object In _bindingSource
                    cboNavigator.Items.Add(item)
                Next
            End If
            cboNavigator.EndUpdate()
            BindingSource_PositionChanged(Nothing, EventArgs.Empty)
        End Sub

        Private Sub BindingSource_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
            FillCombo()
        End Sub

        ''' <summary>
        ''' Selects the current item; the position can come before the list change that the combo
        ''' has not read yet, and then the list is read first.
        ''' </summary>
        Private Sub BindingSource_PositionChanged(ByVal sender As Object, ByVal e As EventArgs)
            Dim position As Integer = If(_bindingSource Is Nothing, -1, _bindingSource.Position)
            If position < cboNavigator.Items.Count Then
                cboNavigator.SelectedIndex = position
            Else
                FillCombo()
            End If
        End Sub

        ''' <summary>Moves to the item chosen (Mono raises SelectionChangeCommitted for the mouse only).</summary>
        Private Sub cboNavigator_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            If _bindingSource IsNot Nothing AndAlso cboNavigator.SelectedIndex >= 0 Then
                _bindingSource.Position = cboNavigator.SelectedIndex
            End If
        End Sub
#End Region

#Region " Buttons "
        ''' <summary>Text of the caption in front of the combo.</summary>
        Public Property NavigatorLabelText() As String
            Get
                Return lblNavigatorLeft.Text
            End Get
            Set(ByVal value As String)
                lblNavigatorLeft.Text = value
            End Set
        End Property

        ''' <summary>False disables the combo, Previous and Next.</summary>
        Public Property EnableNavigation() As Boolean
            Get
                Return _enableNavigation
            End Get
            Set(ByVal value As Boolean)
                _enableNavigation = value
                cboNavigator.Enabled = value
                _btnPrevious.Enabled = value
                _btnNext.Enabled = value
            End Set
        End Property

        ''' <summary>Shows the Add button.</summary>
        Public Property NavigatorAddIsUsed() As Boolean
            Get
                Return _addIsUsed
            End Get
            Set(ByVal value As Boolean)
                _addIsUsed = value
                _btnAdd.Visible = value
            End Set
        End Property

        ''' <summary>Enables the Add button.</summary>
        Public Property NavigatorAddIsEnabled() As Boolean
            Get
                Return _addIsEnabled
            End Get
            Set(ByVal value As Boolean)
                _addIsEnabled = value
                _btnAdd.Enabled = value
            End Set
        End Property

        ''' <summary>Shows the Delete button.</summary>
        Public Property NavigatorDeleteIsUsed() As Boolean
            Get
                Return _deleteIsUsed
            End Get
            Set(ByVal value As Boolean)
                _deleteIsUsed = value
                _btnDelete.Visible = value
            End Set
        End Property

        ''' <summary>Enables the Delete button.</summary>
        Public Property NavigatorDeleteIsEnabled() As Boolean
            Get
                Return _deleteIsEnabled
            End Get
            Set(ByVal value As Boolean)
                _deleteIsEnabled = value
                _btnDelete.Enabled = value
            End Set
        End Property

        ''' <summary>Shows the Edit button.</summary>
        Public Property NavigatorEditIsUsed() As Boolean
            Get
                Return _editIsUsed
            End Get
            Set(ByVal value As Boolean)
                _editIsUsed = value
                _btnEdit.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' Enables the Edit button, as far as the form's security (SetSecurity) allows editing
        ''' the current item.
        ''' </summary>
        Public Property NavigatorEditIsEnabled() As Boolean
            Get
                Return _editIsEnabled
            End Get
            Set(ByVal value As Boolean)
                _editIsEnabled = value
                _btnEdit.Enabled = value AndAlso _editAllowed
            End Set
        End Property

        ''' <summary>Sets what security allows for the current item, and enables Edit to match.</summary>
        Friend Sub SetEditAllowed(ByVal allowed As Boolean)
            _editAllowed = allowed
            NavigatorEditIsEnabled = allowed
        End Sub
#End Region
    End Class
End Namespace
