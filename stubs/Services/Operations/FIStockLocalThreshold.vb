' Stand-in for the operations server's data contract: the FI stock threshold of an LA or an
' inventory-point clinic. Written for this repository.
Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>
    ''' Replenishment threshold and current order of an LA (Cln_ID Guid.Empty) or of one of its
    ''' inventory-point clinics, with its inventory adjustments. Dates are UTC.
    ''' </summary>
    Public Class FIStockLocalThreshold

        ''' <summary>True when the client created the row.</summary>
        Public Property isNew As Boolean

        ''' <summary>True when the client changed the row.</summary>
        Public Property isChanged As Boolean

        ''' <summary>The threshold's ID.</summary>
        Public Property ID As Guid

        ''' <summary>The LA.</summary>
        Public Property LA_ID As Guid

        ''' <summary>The clinic; Guid.Empty for the LA's own row.</summary>
        Public Property Cln_ID As Guid?

        ''' <summary>Inventory below which stock should be replenished.</summary>
        Public Property ReplenishmentQty As Integer?

        ''' <summary>Quantity currently on order.</summary>
        Public Property OrderQty As Integer?

        ''' <summary>When the current order was placed.</summary>
        Public Property OrderDt As Date?

        ''' <summary>Staff person who inserted the row.</summary>
        Public Property InsertStfpID As Guid

        ''' <summary>When the row was inserted.</summary>
        Public Property InsertDt As Date

        ''' <summary>Staff person who last changed the row.</summary>
        Public Property ModifyStfpID As Guid

        ''' <summary>When the row was last changed.</summary>
        Public Property ModifyDt As Date

        ''' <summary>The threshold's inventory adjustments.</summary>
        Public Property FIStockLocalAdjustmentList As FIStockLocalAdjustment() = New FIStockLocalAdjustment() {}

        ''' <summary>The threshold's adjustments the client deleted.</summary>
        Public Property FIStockLocalAdjustmentDeletedList As FIStockLocalAdjustment() = New FIStockLocalAdjustment() {}

    End Class
End Namespace
