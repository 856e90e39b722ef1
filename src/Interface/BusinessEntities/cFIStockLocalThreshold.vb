Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' The replenishment threshold and order of one LA (Cln_ID is Guid.Empty) or one
    ''' inventory-point clinic, with its inventory adjustments and the figures the summary shows.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cFIStockLocalThreshold
        Inherits ClientEntityBase

#Region "Constructor"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' A new threshold row for an LA (clnId Guid.Empty) or one of its clinics.
        ''' </summary>
        Public Sub New(ByVal laId As Guid, ByVal clnId As Guid)
            ID = Guid.NewGuid()
            isNew = True
            LA_ID = laId
            Cln_ID = clnId
        End Sub
#End Region

#Region "Stored Values"
        Public Property LA_ID() As Guid
        Public Property Cln_ID() As Guid?

        Private _replenishmentQty As Integer?
        ''' <summary>The replenishment threshold, in boxes.</summary>
        Public Property ReplenishmentQty() As Integer?
            Get
                Return _replenishmentQty
            End Get
            Set(ByVal value As Integer?)
                SetField(_replenishmentQty, value, "ReplenishmentQty")
            End Set
        End Property

        Private _orderQty As Integer?
        ''' <summary>Boxes currently on order.</summary>
        Public Property OrderQty() As Integer?
            Get
                Return _orderQty
            End Get
            Set(ByVal value As Integer?)
                SetField(_orderQty, value, "OrderQty")
            End Set
        End Property

        Private _orderDt As Date?
        ''' <summary>The date of the current order.</summary>
        Public Property OrderDt() As Date?
            Get
                Return _orderDt
            End Get
            Set(ByVal value As Date?)
                SetField(_orderDt, value, "OrderDt")
            End Set
        End Property

        Public Property cFIStockLocalAdjustmentList() As New ClientList(Of cFIStockLocalAdjustment)
        Public Property cFIStockLocalAdjustmentDeletedList() As New ClientList(Of cFIStockLocalAdjustment)
#End Region

#Region "Display Values"
        Public Property FFLAId() As Integer
        Public Property FFClinicId() As Integer
        Public Property LAClinicName() As String
        Public Property ActiveRecord() As Boolean
        ''' <summary>For a clinic row, the clinic is an inventory point; for an LA row, some clinic draws on LA stock.</summary>
        Public Property clinicInvPt() As Boolean
        ''' <summary>Boxes received in the last 12 months.</summary>
        Public Property recdQuantity() As Integer
        Public Property currentInv() As Integer
        Public Property TotalShipmentsAndAdj() As Integer
        Public Property invMonths() As Double
        ''' <summary>The adjustments inside the history period, shown in the grid.</summary>
        Public Property cFilteredAdjustmentList() As New ClientList(Of cFIStockLocalAdjustment)
        Public Property ModifiedUser() As String
        Public Property ModifiedDt() As String
        Public Property WarningMsg() As String
        Public Property AlertIn() As Boolean

        ''' <summary>Inventory months to one decimal.</summary>
        Public ReadOnly Property InvMonthValue() As String
            Get
                Return invMonths.ToString("0.0")
            End Get
        End Property

        ''' <summary>The LA number then the clinic number, so an LA row sorts before its clinics.</summary>
        Public ReadOnly Property SortLAClinic() As String
            Get
                Return FFLAId.ToString("D9") & FFClinicId.ToString("D9")
            End Get
        End Property
#End Region

#Region "Validation"
        ''' <summary>
        ''' The replenishment threshold is required; the order quantity and the order date are
        ''' each required once the other is set.
        ''' </summary>
        <SelfValidation()> _
        Public Sub Validate(ByVal results As ValidationResults)
            Dim hasOrderDt As Boolean = OrderDt.HasValue AndAlso OrderDt.Value > Date.MinValue
            If Not ReplenishmentQty.HasValue Then
                results.AddResult(New WICValidationResult(50001, Me, "ReplenishmentQty"))
            End If
            If hasOrderDt AndAlso Not OrderQty.HasValue Then
                results.AddResult(New WICValidationResult(50002, Me, "OrderQty"))
            End If
            If OrderQty.HasValue AndAlso Not hasOrderDt Then
                results.AddResult(New WICValidationResult(50003, Me, "OrderDt"))
            End If
        End Sub
#End Region

    End Class
End Namespace
