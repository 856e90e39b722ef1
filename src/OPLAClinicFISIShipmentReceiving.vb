' Lets a user record and verify the receipt of shipped stock, one shipment at a time, through a
' navigator bound to bsStockShipment. The presenter supplies Data, which holds the receipts and
' their filtered shipments, and ShipmentList, which FilterData rebuilds from those receipts for
' whichever of the three radio buttons is checked. Edits raise ListChanged, which stamps the
' updater through SetUpdatedBy and re-validates; the result locks or unlocks navigation and the
' filters. Verify stamps the current user as verifier and, if the shipment validates, clears order
' fields on matching local thresholds. The presenter is set by injection and is used as soon as
' OnLoad runs.
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports Microsoft.Practices.ObjectBuilder

<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class OPLAClinicFISIShipmentReceiving
    Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Navigator_Form
    Implements ILAClinicFIStockInvShipment

    ''' <summary>
    ''' Set only through the Presenter property; almost every method here reads Data, ShipmentList,
    ''' StfpID or Validate from it.
    ''' </summary>
    Private _presenter As LAClinicFIStockInvShipmentPresenter
    ''' <summary>
    ''' True from an Edit click until the user moves to another record or verifies; SetUpdatedBy
    ''' stamps the updater and voids verification only while it is True.
    ''' </summary>
    Private _blnEdit As Boolean = False
    ''' <summary>
    ''' Holds the user's real edit permission for the current shipment's unit, whereas the inherited
    ''' _canEdit is forced to False while verified records are shown; EnableButtonVerify reads this
    ''' one.
    ''' </summary>
    Private _canHaveEdit As Boolean = False

    ''' <summary>
    ''' TopLevel is turned off so the form can be hosted inside another container rather than shown
    ''' as a window.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.TopLevel = False

    End Sub

    ''' <summary>
    ''' ObjectBuilder creates a fresh presenter for this attribute, and the setter hands the view
    ''' back so the presenter can call BindData, SetCursor and the other interface members.
    ''' </summary>
    <CreateNew()> _
    Public WriteOnly Property Presenter() As LAClinicFIStockInvShipmentPresenter
        Set(ByVal value As LAClinicFIStockInvShipmentPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The presenter gets ready before the base load runs, and formatView runs last, so the
        ' view always opens on the shipped-not-received filter with Verify disabled.
        _presenter.OnViewReady()

        MyBase.OnLoad(e)

        formatView()
    End Sub

    Protected Overrides Sub OnEditItemClick()
        MyBase.OnEditItemClick()

        dtmReceivedDate.Focus()
        ' Entering edit mode lets later changes to this record stamp the current user as its
        ' updater.
        _blnEdit = True

        Dim shipment As cFIStockStateShipment = DirectCast(bsStockShipment.Current, cFIStockStateShipment)
        ' While the current shipment fails validation, the user can neither leave it nor switch
        ' filters.
        Dim isValid As Boolean = _presenter.Validate(shipment)
        NavigatorControl.EnableNavigation = isValid
        rdoReceivedNotVerified.Enabled = isValid
        rdoReceivedVerified.Enabled = isValid
        rdoShippedNotReceived.Enabled = isValid

    End Sub

    Protected Overrides Sub OnMoveNextItemClick()
        MyBase.OnMoveNextItemClick()

        ' The Verify button depends on the new record, and leaving a record ends edit mode, so
        ' changes on the next one stamp nothing until Edit is pressed again.
        ToggleBtnVerify()
        _blnEdit = False

    End Sub

    Protected Overrides Sub OnMovePreviousItemClick()
        MyBase.OnMovePreviousItemClick()

        ToggleBtnVerify()
        _blnEdit = False

    End Sub

    ''' <summary>
    ''' Looks up permissions for the current shipment's LA, and for its clinic only when Cln_ID
    ''' holds a non-empty Guid; a Cln_ID of Guid.Empty falls back to the LA-level lookup with
    ''' Nothing.
    ''' </summary>
    Protected Overrides Sub SetSecurity()

        Dim shipment As cFIStockStateShipment = DirectCast(bsStockShipment.Current, cFIStockStateShipment)

        If Not shipment Is Nothing Then
            Dim useraccess As IUnitAccess = Nothing
            If shipment.Cln_ID.HasValue AndAlso shipment.Cln_ID.Value <> Guid.Empty Then
                useraccess = _presenter.GetUnitPermission("LA/Clinic FI Stock Inventory - Shipment Receiving", shipment.LA_ID, shipment.Cln_ID)
            Else
                useraccess = _presenter.GetUnitPermission("LA/Clinic FI Stock Inventory - Shipment Receiving", shipment.LA_ID, Nothing)
            End If

            If useraccess IsNot Nothing Then
                _canHaveEdit = useraccess.CanEdit
                ' Verified records stay read-only even for editors; for example, with Received
                ' Verified checked and CanEdit True, _canEdit is False while _canHaveEdit stays
                ' True.
                _canEdit = If(rdoReceivedVerified.Checked, False, useraccess.CanEdit)

                btnVerify.Enabled = EnableButtonVerify()
            Else
                _canHaveEdit = False
                _canEdit = False
                btnVerify.Enabled = False
            End If
        Else
            ' No current shipment, as when the filter matches nothing, disables all editing and
            ' verifying.
            _canHaveEdit = False
            _canEdit = False
            btnVerify.Enabled = False

        End If

        MyBase.SetSecurity()
    End Sub

    Public Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor) Implements ILAClinicFIStockInvShipment.SetCursor
        Me.Cursor = theCursor
    End Sub

    Public Sub BindData() Implements ILAClinicFIStockInvShipment.BindData

        ' The shipments leave the receipts' BindingSource first: Mono fails on a chained one.
        bsStockShipment.DataSource = _presenter.ShipmentList
        bsStockReceipt.DataSource = _presenter.Data

        ' The navigator lists each shipment by its ExpectedShipments text and identifies it by ID.
        NavigatorControl.BindingSource = bsStockShipment
        NavigatorControl.DisplayMember = "ExpectedShipments"
        NavigatorControl.ValueMember = "ID"

        ' The filter starts on shipped-not-received, and FilterData is called directly here to
        ' fill ShipmentList for it.
        rdoShippedNotReceived.Checked = True

        FilterData()

    End Sub

    ''' <summary>
    ''' Keeps the current filter choice, resets the navigator's current item and rebuilds the list
    ''' from fresh presenter data.
    ''' </summary>
    Public Overloads Sub RefreshBindData() Implements ILAClinicFIStockInvShipment.RefreshBindData
        Me.baseNavigatorUserControl.ResetCurrent()
        bsStockShipment.DataSource = _presenter.ShipmentList
        FilterData()
    End Sub

    Public Sub SetFocus() Implements ILAClinicFIStockInvShipment.SetFocus
        Me.txtFocus.Focus()
    End Sub

    ''' <summary>
    ''' Locks or unlocks the three entry fields together, drops them from the tab order while
    ''' locked, and shows the required marker on the received-boxes and date labels only while
    ''' editable.
    ''' </summary>
    Protected Overrides Sub MakeReadOnly(ByVal value As Boolean) Implements ILAClinicFIStockInvShipment.MakeReadOnly

        txtBoxQuantityRecd.ReadOnly = value
        txtBoxQuantityNotRecd.ReadOnly = value
        dtmReceivedDate.ReadOnly = value

        txtBoxQuantityRecd.TabStop = Not value
        txtBoxQuantityNotRecd.TabStop = Not value
        dtmReceivedDate.TabStop = Not value

        extBase.SetRequired(lblBoxQtyReceived, Not value)
        extBase.SetRequired(lblReceivedDate, Not value)
    End Sub

    ''' <summary>
    ''' Each filter click rebuilds the list, relocks the fields so Edit must be pressed again,
    ''' refreshes Verify and clears the presenter's error messages.
    ''' </summary>
    Private Sub rdoReceivedVerified_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoReceivedVerified.Click

        FilterData()
        MakeReadOnly(True)
        ToggleBtnVerify()

        _presenter.ClearErrorMessages()

    End Sub

    Private Sub rdoReceivedNotVerified_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoReceivedNotVerified.Click
        FilterData()
        ToggleBtnVerify()
        MakeReadOnly(True)

        _presenter.ClearErrorMessages()

    End Sub

    Private Sub rdoShippedNotReceived_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoShippedNotReceived.Click
        FilterData()
        MakeReadOnly(True)
        ToggleBtnVerify()

        _presenter.ClearErrorMessages()

    End Sub

    Private Sub btnVerify_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnVerify.Click

        SetVerifiedBy()

    End Sub

    Private Sub formatView()

        baseNavigatorUserControl.cboNavigator.Size = New System.Drawing.Size(320, 25)
        baseNavigatorUserControl.lblNavigatorLeft.Size = New Size(135, 22)
        ' Add and Delete are switched off, so this view only edits shipments that already exist.
        baseNavigatorUserControl.NavigatorAddIsUsed = False
        baseNavigatorUserControl.NavigatorDeleteIsUsed = False
        rdoShippedNotReceived.Checked = True
        btnVerify.Enabled = False

    End Sub

    ''' <summary>
    ''' Returns True only when there is a current shipment, the user may edit, Received Not Verified
    ''' is checked, and the shipment has an updater other than the current user; for example, a
    ''' shipment last updated by the same StfpID cannot be verified by that user.
    ''' </summary>
    Private Function EnableButtonVerify() As Boolean
        EnableButtonVerify = False
        Dim shipment As cFIStockStateShipment = DirectCast(bsStockShipment.Current, cFIStockStateShipment)

        If Not shipment Is Nothing Then
            EnableButtonVerify = _canHaveEdit AndAlso rdoReceivedNotVerified.Checked

            If EnableButtonVerify AndAlso shipment.UpdateStfpID.HasValue AndAlso Not (shipment.UpdateStfpID.HasValue AndAlso shipment.UpdateStfpID.Value.Equals(_presenter.StfpID)) Then
                EnableButtonVerify = True
            Else
                EnableButtonVerify = False
            End If
        End If
    End Function

    Private Sub ToggleBtnVerify()
        ' Edit on the navigator is unavailable while verified records are listed.
        baseNavigatorUserControl.NavigatorEditIsEnabled = Not rdoReceivedVerified.Checked
        btnVerify.Enabled = EnableButtonVerify()

    End Sub

    ''' <summary>
    ''' In edit mode, stamps the current user as updater once a received date or either box count
    ''' has been entered, unless they already are the updater; under Received Not Verified any edit
    ''' also clears the verifier and rechecks Verify.
    ''' </summary>
    Private Sub SetUpdatedBy()

        Dim shipment As cFIStockStateShipment = DirectCast(bsStockShipment.Current, cFIStockStateShipment)
        If _blnEdit AndAlso Not shipment.UpdateStfpID.Equals(_presenter.StfpID) Then
            If Not shipment.ReceivedDt.HasValue AndAlso shipment.BoxesNotReceivedNr Is Nothing AndAlso shipment.BoxesReceivedNr Is Nothing Then
                ''nothing has been entered yet, keep the current updater
            Else
                shipment.UpdateStfpID = _presenter.StfpID
                shipment.UpdatedStfpName = _presenter.UserName
            End If
        End If

        If _blnEdit AndAlso rdoReceivedNotVerified.Checked Then
            shipment.VerifyStfpID = Guid.Empty
            shipment.VerifyStfpName = Nothing
            ToggleBtnVerify()
        End If
        ' Refreshing pushes the stamped names and cleared verifier out to the bound controls.
        bsStockShipment.CurrencyManager.Refresh()
    End Sub

    ''' <summary>
    ''' Stamps the verifier, then validates; on failure the verifier is rolled back, and on success
    ''' OrderDt and OrderQty are cleared on each local threshold found for the shipment's LA and
    ''' clinic.
    ''' </summary>
    Private Sub SetVerifiedBy()

        Dim shipment As cFIStockStateShipment = DirectCast(bsStockShipment.Current, cFIStockStateShipment)
        If Not shipment Is Nothing Then
            ' Verifying ends edit mode, as leaving a record does, so SetUpdatedBy neither wipes the
            ' new verifier nor stamps the verifier as the updater; a later Edit starts afresh.
            _blnEdit = False
            MakeReadOnly(True)
            shipment.VerifyStfpID = _presenter.StfpID
            shipment.VerifyStfpName = _presenter.UserName
            Dim isValid As Boolean = _presenter.Validate(shipment)
            If Not isValid AndAlso Not shipment Is Nothing Then
                shipment.VerifyStfpID = Guid.Empty
                shipment.VerifyStfpName = Nothing
            Else
                Dim thresholdQuery As New Collections.Hashtable
                thresholdQuery.Add("LA_ID", shipment.LA_ID)
                ' A shipment without a clinic searches the thresholds with Guid.Empty as its
                ' cln_ID.
                If shipment.Cln_ID.HasValue AndAlso shipment.Cln_ID.Value <> Guid.Empty Then
                    thresholdQuery.Add("cln_ID", shipment.Cln_ID)
                Else
                    thresholdQuery.Add("cln_ID", Guid.Empty)
                End If

                Dim thresholds As New ClientList(Of cFIStockLocalThreshold)
                _presenter.Data.cFIStockLocalThresholdList.FindIntheList(thresholdQuery, thresholds)
                For Each threshold As cFIStockLocalThreshold In thresholds
                    threshold.OrderDt = Nothing
                    threshold.OrderQty = Nothing
                Next

            End If
            bsStockShipment.CurrencyManager.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds ShipmentList in place only when Data holds receipts; otherwise the list is left
    ''' untouched, though the bindings, position and security are still reset below.
    ''' </summary>
    Private Sub FilterData()
        Dim hasReceipts As Boolean = ((_presenter.Data.cFIStockStateReceiptList.Count > 0))
        If hasReceipts Then
            If _presenter.ShipmentList.Count > 0 Then
                _presenter.ShipmentList.Clear()
            End If

            ' Select Case True runs the branch for the radio button that is checked, and only one
            ' can be checked at a time.
            Select Case True
                Case rdoShippedNotReceived.Checked
                    For Each oReceipt As cFIStockStateReceipt In _presenter.Data.cFIStockStateReceiptList 'call receipt FI list for the same Cln_ID as the order list
                        For Each oShipment As cFIStockStateShipment In oReceipt.cFilteredShipmentList
                            ' AndAlso binds tighter than OrElse here, so a shipment qualifies when
                            ' it has no received date and its verifier is either Guid.Empty or
                            ' absent.
                            If oShipment.ReceivedDt Is Nothing AndAlso (oShipment.VerifyStfpID IsNot Nothing AndAlso oShipment.VerifyStfpID.Value = Guid.Empty OrElse oShipment.VerifyStfpID Is Nothing) Then
                                ' Only shipments shipped on or after RequiredDate, compared in
                                ' local time, are listed; for example, one shipped the day before
                                ' RequiredDate is left out.
                                If oShipment.ShippedDt.ToLocalTime >= _presenter.RequiredDate Then
                                    _presenter.ShipmentList.Add(oShipment)
                                End If
                            End If
                        Next
                    Next

                Case rdoReceivedVerified.Checked
                    For Each oReceipt As cFIStockStateReceipt In _presenter.Data.cFIStockStateReceiptList 'call receipt FI list for the same Cln_ID as the order list
                        For Each oShipment As cFIStockStateShipment In oReceipt.cFilteredShipmentList
                            If oShipment.ReceivedDt IsNot Nothing Then
                                ' Verified means a real received date, a non-empty verifier and an
                                ' updater, where a missing updater counts as Guid.Empty and
                                ' excludes the shipment.
                                If oShipment.ReceivedDt.Value <> Date.MinValue AndAlso (oShipment.VerifyStfpID IsNot Nothing AndAlso oShipment.VerifyStfpID.Value <> Guid.Empty AndAlso oShipment.UpdateStfpID.GetValueOrDefault() <> Guid.Empty) Then
                                    If oShipment.ShippedDt.ToLocalTime >= _presenter.RequiredDate Then
                                        _presenter.ShipmentList.Add(oShipment)
                                    End If
                                End If
                            End If
                        Next
                    Next

                Case rdoReceivedNotVerified.Checked
                    For Each oReceipt As cFIStockStateReceipt In _presenter.Data.cFIStockStateReceiptList
                        'call receipt FI list for the same Cln_ID as the order list
                        For Each oShipment As cFIStockStateShipment In oReceipt.cFilteredShipmentList
                            If oShipment.ReceivedDt IsNot Nothing Then
                                ' Received but unverified needs a real received date and an
                                ' updater, with the verifier absent or Guid.Empty.
                                If oShipment.ReceivedDt.Value <> Date.MinValue AndAlso oShipment.UpdateStfpID.GetValueOrDefault() <> Guid.Empty AndAlso ((oShipment.VerifyStfpID IsNot Nothing AndAlso oShipment.VerifyStfpID.Value = Guid.Empty) OrElse oShipment.VerifyStfpID Is Nothing) Then
                                    If oShipment.ShippedDt.ToLocalTime >= _presenter.RequiredDate Then
                                        _presenter.ShipmentList.Add(oShipment)
                                    End If
                                End If
                            End If
                        Next
                    Next

            End Select
            ' Newest shipments come first in the navigator.
            _presenter.ShipmentList.SortList("ShippedDt", System.ComponentModel.ListSortDirection.Descending)

        End If
        ' The list was changed in place, so the BindingSource is told to reread its items but not
        ' its schema.
        bsStockShipment.ResetBindings(False)
        bsStockShipment.Position = 0

        SetSecurity()

    End Sub

    Private Sub bsStockShipment_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles bsStockShipment.ListChanged
        ' Skips events raised before the presenter is injected or while no record is current.
        If Not _presenter Is Nothing AndAlso bsStockShipment.Position >= 0 Then
            Dim shipment As cFIStockStateShipment = DirectCast(bsStockShipment.Current, cFIStockStateShipment)
            ' Only a shipment that reports itself changed is restamped and re-validated, and
            ' navigation and the filters stay locked until it is valid.
            If shipment.isChanged Then
                SetUpdatedBy()
                Dim isValid As Boolean = _presenter.Validate(shipment)
                NavigatorControl.EnableNavigation = isValid
                rdoReceivedNotVerified.Enabled = isValid
                rdoReceivedVerified.Enabled = isValid
                rdoShippedNotReceived.Enabled = isValid
            End If
        End If
    End Sub
    Private Sub bsStockShipment_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsStockShipment.PositionChanged
        ' Permissions depend on each shipment's LA and clinic, so they are looked up again
        ' whenever the current record changes.
        SetSecurity()
    End Sub

    Private Sub txtBoxQuantityRecd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoxQuantityRecd.TextChanged
    End Sub
End Class
