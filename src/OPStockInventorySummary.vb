' Shows and edits one local stock threshold record at a time, with its inventory adjustments in a
' grid beneath it. The presenter supplies the data list, permissions, validation and warnings.
' bsThreshold is bound to that list, and bsAdjustment is chained to it as a child, so moving the
' navigator changes which adjustments the grid shows. Quantity edits and row removals update the
' threshold's current inventory and months of inventory in place, and the view then asks the
' presenter to revalidate and refresh warnings. The presenter must be assigned before the form
' loads, and bindData attaches the lists and the navigator.
Imports TALMEBEX.LAClinicFIStockInventory.[Interface].BusinessEntities
Imports TALMEBEX.Infrastructure.[Interface]
Imports TALMEBEX.Infrastructure.Control
Imports System.ComponentModel
Imports Microsoft.Practices.ObjectBuilder
Imports Microsoft.Practices.CompositeUI.SmartParts

<SmartPart()> _
Public Class OPStockInventorySummary
    ' ============================================================================
    '
    ' Description: Form for Summary Information for LAClinicFIStockInventory
    '
    ' ============================================================================

    Implements ILAClinicFIStockSummary

#Region " Windows Form Designer generated code "


    Private _presenter As LAClinicFIStockSummaryPresenter
    ''' <summary>
    ''' Quantity cell value captured when an edit starts, so the change applied to inventory is the
    ''' difference from it.
    ''' </summary>
    Private _intAdjQuantity As Integer
    ''' <summary>
    ''' False while bindData rebinds the sources, which keeps EditingControlShowing from validating
    ''' in the middle of binding.
    ''' </summary>
    Private _dataBind As Boolean = False
    ''' <summary>
    ''' Set by Edit and cleared by SetSecurity and refreshData; bsThreshold_ListChanged revalidates
    ''' only while it is True.
    ''' </summary>
    Private _editClicked As Boolean = False
    ''' <summary>
    ''' Threshold last handled by bsThreshold_PositionChanged, compared by reference so that resets
    ''' which leave the row unchanged are skipped.
    ''' </summary>
    Private _shownItem As cFIStockLocalThreshold
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The grid is given its add and remove buttons. TopLevel is False because a Form must not
        ' be top-level to be hosted as a child control.
        Me.grdInventoryAdjustment.AddRowButton = Me.btnAddRow
        Me.grdInventoryAdjustment.RemoveRowButton = Me.btnRemoveRow
        Me.TopLevel = False

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region


#Region " Implementation Code "
    ''' <summary>
    ''' Setting the presenter also gives it this view. It must be set before OnLoad, which calls the
    ''' presenter straight away.
    ''' </summary>
    <CreateNew()> _
  Public WriteOnly Property Presenter() As LAClinicFIStockSummaryPresenter
        Set(ByVal Value As LAClinicFIStockSummaryPresenter)
            _presenter = Value
            _presenter.View = Me
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Grid styling comes before the presenter prepares the data. Navigator sizing and the
        ' hiding of add and delete come after the base load.
        grdInventoryAdjustment.SetGridStyle()
        _presenter.OnViewReady()

        MyBase.OnLoad(e)
        Me.baseNavigatorUserControl.cboNavigator.Size = New Size(450, 25)
        Me.baseNavigatorUserControl.lblNavigatorLeft.Size = New Size(130, 22)
        Me.baseNavigatorUserControl.NavigatorAddIsUsed = False
        Me.baseNavigatorUserControl.NavigatorDeleteIsUsed = False
    End Sub
    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()
        txtReplenishThreshold.Focus()
        _editClicked = True

        ' In edit mode, the order date is required once a quantity is on order, and the on-order
        ' quantity is required once an order date after Date.MinValue is set.
        If Not currentBoundItem Is Nothing Then
            extBase.SetRequired(Me.lblCurrentOrderDate, currentBoundItem.OrderQty.HasValue)
            extBase.SetRequired(Me.lblCurrentlyOnOrder, Not currentBoundItem.OrderDt Is Nothing AndAlso currentBoundItem.OrderDt > Date.MinValue)
        End If
        ' The threshold is always required while editing; MakeReadOnly clears this flag again.
        extBase.SetRequired(Me.lblReplenishmentThreshold, True)
    End Sub
    Protected Overrides Sub SetSecurity()
        If Not currentBoundItem Is Nothing Then
            Dim theAccess As IUnitAccess = Nothing
            ' Permission is checked for the clinic only when it has a non-empty ID; otherwise only
            ' the LA is passed. A missing access object means no editing.
            If currentBoundItem.Cln_ID.HasValue AndAlso currentBoundItem.Cln_ID.Value <> Guid.Empty Then
                theAccess = _presenter.GetUnitPermission("LA/Clinic FI Stock Inventory - Summary", currentBoundItem.LA_ID, currentBoundItem.Cln_ID)
            Else
                theAccess = _presenter.GetUnitPermission("LA/Clinic FI Stock Inventory - Summary", currentBoundItem.LA_ID, Nothing)
            End If
            If Not theAccess Is Nothing Then
                Me._canEdit = theAccess.CanEdit
            Else
                Me._canEdit = False
            End If
            ' Warnings are refreshed for the shown record whenever security is reapplied.
            _presenter.GetWarning(currentBoundItem)
        End If

        MyBase.SetSecurity()
        ' Cleared after the base call, so threshold list changes are not revalidated until Edit is
        ' clicked again.
        _editClicked = False
    End Sub

    Public Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor) Implements ILAClinicFIStockSummary.SetCursor
        Me.Cursor = theCursor
    End Sub


    Public Sub bindData() Implements ILAClinicFIStockSummary.bindData
        _dataBind = False
        ' Mono fails on a child BindingSource while its parent is first bound, and drops the
        ' child's DataMember, so the child is attached again once the parent has its rows.
        bsAdjustment.DataSource = Nothing
        bsThreshold.DataSource = _presenter.Data
        bsAdjustment.DataMember = "cFilteredAdjustmentList"
        bsAdjustment.DataSource = bsThreshold
        ' The navigator lists each threshold by LAClinicName and selects it by ID, sharing
        ' bsThreshold so that navigator and details follow one position.
        Me.NavigatorControl.DisplayMember = "LAClinicName"
        Me.NavigatorControl.ValueMember = "ID"
        Me.NavigatorControl.BindingSource = bsThreshold
        _dataBind = True
    End Sub
    Public Sub refreshData(ByVal thresholdID As Guid) Implements ILAClinicFIStockSummary.refreshData
        ' After the reload, the list is searched linearly for the record with the given ID. If
        ' none matches, the position left by the reload is kept.
        NavigatorControl.ResetCurrent()
        refreshData()
        For iCount As Integer = 0 To bsThreshold.Count - 1
            If CType(bsThreshold.Item(iCount), cFIStockLocalThreshold).ID = thresholdID Then
                bsThreshold.Position = iCount
                Exit For
            End If
        Next
    End Sub

    Public Sub refreshData() Implements ILAClinicFIStockSummary.refreshData
        ' Only the data source is replaced. SetSecurity then reapplies permissions and warnings
        ' for whichever record is current.
        bsThreshold.DataSource = _presenter.Data
        _editClicked = False
        SetSecurity()
    End Sub
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements ILAClinicFIStockSummary.makeReadOnly
        txtReplenishThreshold.ReadOnly = value
        txtCurrentOnOrder.ReadOnly = value
        dtmCurrentOrderDate.ReadOnly = value
        grdInventoryAdjustment.ReadOnly = value
        ' The updated-by column stays read-only even in edit mode.
        colAdjUpdatedBy.ReadOnly = True
        If Not currentBoundItem Is Nothing Then
            ' Each of the two order fields is marked required only in edit mode, and only when the
            ' other one holds a value.
            extBase.SetRequired(Me.lblCurrentOrderDate, Not value AndAlso currentBoundItem.OrderQty.HasValue)
            extBase.SetRequired(Me.lblCurrentlyOnOrder, Not value AndAlso (Not currentBoundItem.OrderDt Is Nothing AndAlso currentBoundItem.OrderDt > Date.MinValue))
        End If
        extBase.SetRequired(Me.lblReplenishmentThreshold, False)

    End Sub
    Public Sub setFocus() Implements ILAClinicFIStockSummary.setFocus
        Me.txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Unlike currentBoundItem, this does not check for a negative position.
    ''' </summary>
    Public ReadOnly Property CurrentThreshold() As cFIStockLocalThreshold Implements ILAClinicFIStockSummary.CurrentThreshold
        Get
            Return CType(bsThreshold.Current, cFIStockLocalThreshold)
        End Get
    End Property
    Private Sub btnAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRow.Click
        Dim currentAdjustment As cFIStockLocalAdjustment = bsAdjustment.Current
        ' If a row is being edited, the whole threshold is validated first, so an invalid row
        ' blocks adding another.
        If Not currentAdjustment Is Nothing AndAlso grdInventoryAdjustment.RowEditing > -1 Then
            _presenter.Validate(CType(bsThreshold.Current, cFIStockLocalThreshold))
            grdInventoryAdjustment.RowValid = _presenter.IsValid
        End If
        If grdInventoryAdjustment.RowValid Then
            ' AddNew raises bsAdjustment_AddingNew, which builds the row through the presenter and
            ' adds it to the threshold's list.
            bsAdjustment.AddNew()
            ' Moves to the adjustment date of the new row.
            grdInventoryAdjustment.CurrentCell = grdInventoryAdjustment.Item(colAdjDate.Index, grdInventoryAdjustment.CurrentCell.RowIndex)
            ' Editing starts on the new row's date cell with its contents selected.
            grdInventoryAdjustment.BeginEdit(True)
        End If
    End Sub

    Private Sub btnRemoveRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveRow.Click
        Dim confirmed As Boolean = _presenter.GetDeleteConfirmation("Inventory Adjustment Record")
        If confirmed Then
            Dim current As cFIStockLocalAdjustment = CType(bsAdjustment.Current, cFIStockLocalAdjustment)
            If Not current Is Nothing Then
                ' Removing a row reverses its quantity. If currentInv is 300 afterwards and
                ' recdQuantity is 1200, invMonths becomes 300*12/1200 = 3. The test treats a zero
                ' recdQuantity as False, so the division is skipped.
                currentBoundItem.currentInv -= current.AdjustmentQty
                If currentBoundItem.recdQuantity Then
                    currentBoundItem.invMonths = (currentBoundItem.currentInv * 12) / currentBoundItem.recdQuantity
                End If
                ' Saved rows are moved to the deleted list rather than lost; rows still marked new
                ' are only dropped.
                If Not current.isNew Then
                    currentBoundItem.cFIStockLocalAdjustmentDeletedList.Add(current)
                End If
                currentBoundItem.cFIStockLocalAdjustmentList.Remove(current)
                bsAdjustment.RemoveCurrent()
                _presenter.GetWarning(currentBoundItem)
                ' ResetBindings refreshes the displayed inventory figures, and validation then
                ' decides whether the navigator may leave this record.
                bsThreshold.ResetBindings(False)
                Me.NavigatorControl.EnableNavigation = _presenter.Validate(currentBoundItem)
                grdInventoryAdjustment.RowValid = _presenter.IsValid

            End If
        End If
    End Sub

    Private Sub grdInventoryAdjustment_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grdInventoryAdjustment.CellBeginEdit
        ' The Quantity column's value before the edit is saved here, so
        ' CellValueChanged can apply only the change. Commas are stripped because the "N0" format
        ' displays thousands separators, so "1,250" parses as 1250.
        If e.ColumnIndex = colAdjQuantity.Index Then
            Dim strInput As String = grdInventoryAdjustment.Rows(e.RowIndex).Cells(colAdjQuantity.Name).Value
            If Not String.IsNullOrEmpty(strInput) Then
                _intAdjQuantity = Integer.Parse(strInput.Replace(",", ""))
            Else
                _intAdjQuantity = 0
            End If
        End If
    End Sub
    Private Sub grdInventoryAdjustment_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdInventoryAdjustment.CellValueChanged
        If e.ColumnIndex = colAdjQuantity.Index AndAlso e.RowIndex >= 0 Then
            Dim intNewAdj As Integer

            Dim strInput As String = CType(grdInventoryAdjustment.Rows(e.RowIndex).Cells(colAdjQuantity.Name).Value, String)
            If Not String.IsNullOrEmpty(strInput) Then
                ' An empty cell leaves intNewAdj at 0.
                intNewAdj = Integer.Parse(strInput.Replace(",", ""))
            End If

            ' Only the change reaches inventory. An old value of 1,250 and a new one of 1,000 give
            ' -250, so currentInv falls by 250; clearing the cell removes the whole old amount.
            Dim NewTotAdj As Integer = intNewAdj - _intAdjQuantity
            currentBoundItem.currentInv += NewTotAdj
            If currentBoundItem.recdQuantity Then
                currentBoundItem.invMonths = (currentBoundItem.currentInv * 12) / currentBoundItem.recdQuantity
            End If

            _presenter.GetWarning(Me.currentBoundItem)
            ' Refreshing the currency manager pushes the recalculated figures to the bound
            ' controls.
            bsThreshold.CurrencyManager.Refresh()
        End If
    End Sub
    Private Sub grdInventoryAdjustment_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles grdInventoryAdjustment.EditingControlShowing
        ' After binding, opening any cell editor revalidates the record and updates navigation and
        ' row validity.
        If _dataBind Then
            Me.NavigatorControl.EnableNavigation = _presenter.Validate(currentBoundItem)
            grdInventoryAdjustment.RowValid = _presenter.IsValid
        End If

        ' Quantity accepts integers with thousands separators and may be negative, which matches
        ' the comma stripping in the cell handlers.
        If TypeOf (grdInventoryAdjustment.EditingControl) Is TextBox AndAlso (grdInventoryAdjustment.CurrentCell.ColumnIndex = colAdjQuantity.Index) Then
            extBase.SetValueType(CType(grdInventoryAdjustment.EditingControl, System.Windows.Forms.TextBox), AcceptedType.IntegerWithCommas)
            extBase.SetCanBeNegative(CType(grdInventoryAdjustment.EditingControl, System.Windows.Forms.TextBox), True)
        End If
        If TypeOf (grdInventoryAdjustment.EditingControl) Is TextBox AndAlso (grdInventoryAdjustment.CurrentCell.ColumnIndex = colAdjExplanation.Index) Then
            extBase.SetValueType(CType(grdInventoryAdjustment.EditingControl, System.Windows.Forms.TextBox), AcceptedType.AllCharacters)
            extBase.SetCanBeNegative(CType(grdInventoryAdjustment.EditingControl, System.Windows.Forms.TextBox), True)
        End If

    End Sub

    Private Sub CheckAndSetCurrentOnOrder()
        ' A cleared order date (Date.MinValue) also clears the on-order quantity, then revalidates
        ' and refreshes warnings.
        If _enableValidate Then
            If Me.dtmCurrentOrderDate.Value = Date.MinValue AndAlso Not Me.currentBoundItem Is Nothing Then
                currentBoundItem.OrderQty = Nothing
                Me.txtCurrentOnOrder.Text = Nothing
                Me.NavigatorControl.EnableNavigation = _presenter.Validate(currentBoundItem)

                _presenter.GetWarning(Me.currentBoundItem)
            End If
            ' Each order field becomes required once the other holds a value.
            extBase.SetRequired(Me.lblCurrentOrderDate, Not String.IsNullOrEmpty(txtCurrentOnOrder.Text))
            extBase.SetRequired(Me.lblCurrentlyOnOrder, Me.dtmCurrentOrderDate.Value > Date.MinValue)
        End If
    End Sub

    Private Sub dtmCurrentOrderDate_validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmCurrentOrderDate.Validated
        CheckAndSetCurrentOnOrder()
    End Sub


    Private Sub dtmCurrentOrderDate_ValidDateEntered(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtmCurrentOrderDate.ValidDateEntered
        CheckAndSetCurrentOnOrder()
    End Sub

    ' On Validated, after the binding took the text: the entities notify changes (Mono's BindingSource
    ' watches no other way), and the reset that follows would put the old quantity back.
    Private Sub txtCurrentOnOrder_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrentOnOrder.Validated
        If _enableValidate Then
            ' Clearing the quantity clears the order date too, mirroring
            ' CheckAndSetCurrentOnOrder.
            If String.IsNullOrEmpty(txtCurrentOnOrder.Text) AndAlso Not Me.currentBoundItem Is Nothing Then
                currentBoundItem.OrderDt = Nothing

            End If
            extBase.SetRequired(Me.lblCurrentOrderDate, Not String.IsNullOrEmpty(txtCurrentOnOrder.Text))
            extBase.SetRequired(Me.lblCurrentlyOnOrder, Me.dtmCurrentOrderDate.Value > Date.MinValue)
        End If
    End Sub

    Private ReadOnly Property currentBoundItem() As cFIStockLocalThreshold
        Get
            ' Returns Nothing when the position is negative, as with an empty list.
            Return If(Me.bsThreshold.Position < 0, Nothing, CType(Me.bsThreshold.Current, cFIStockLocalThreshold))
        End Get
    End Property

    Private Sub bsAdjustment_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles bsAdjustment.AddingNew
        ' New adjustments are created by the presenter for the current threshold's ID and added to
        ' that threshold's own list as well as to the binding source.
        e.NewObject = _presenter.createAdjustment(currentBoundItem.ID)
        currentBoundItem.cFIStockLocalAdjustmentList.Add(CType(e.NewObject, cFIStockLocalAdjustment))
    End Sub


    Private Sub bsThreshold_CurrentItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsThreshold.CurrentItemChanged
    End Sub

    Private Sub bsThreshold_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsThreshold.ListChanged
        ' Only item edits made after Edit was clicked trigger validation. ResetBindings(False)
        ' then shows the updated values without rebuilding the list.
        If Not _presenter Is Nothing AndAlso e.ListChangedType = ListChangedType.ItemChanged AndAlso _editClicked Then
            Me.NavigatorControl.EnableNavigation = _presenter.Validate(currentBoundItem)
            _presenter.GetWarning(Me.currentBoundItem)
            bsThreshold.ResetBindings(False)
        End If
    End Sub

    Private Sub bsAdjustment_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsAdjustment.ListChanged
        If Not _presenter Is Nothing AndAlso bsAdjustment.Position >= 0 Then
            Dim current As cFIStockLocalAdjustment = CType(Me.bsAdjustment.Current, cFIStockLocalAdjustment)
            ' When an adjustment changes while validation is enabled, its modify date and staff ID
            ' are copied to the parent threshold, which is then revalidated.
            If Me._enableValidate AndAlso e.ListChangedType = ListChangedType.ItemChanged Then
                currentBoundItem.ModifyDt = current.ModifyDt
                currentBoundItem.ModifyStfpID = current.ModifyStfpID
                Me.NavigatorControl.EnableNavigation = _presenter.Validate(currentBoundItem)
                grdInventoryAdjustment.RowValid = _presenter.IsValid
            End If
        End If
    End Sub

    Private Sub bsThreshold_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsThreshold.PositionChanged
        ' Mono raises PositionChanged on every list reset, also when the row stays; only a move counts.
        If currentBoundItem Is _shownItem Then Return
        ' For a newly shown record, permissions and warnings are recomputed and focus moves to
        ' txtFocus.
        _shownItem = currentBoundItem
        SetSecurity()
        setFocus()
    End Sub

#End Region

End Class
