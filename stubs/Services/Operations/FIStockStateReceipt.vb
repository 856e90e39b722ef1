' Stand-in for the operations server's data contract: a state receipt of FI stock boxes.
' Written for this repository.
Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>
    ''' A range of FI stock boxes the state recorded, with the shipments that send them to LAs
    ''' and clinics. Dates are UTC.
    ''' </summary>
    Public Class FIStockStateReceipt

        ''' <summary>True when the client created the row.</summary>
        Public Property isNew As Boolean

        ''' <summary>True when the client changed the row.</summary>
        Public Property isChanged As Boolean

        ''' <summary>The receipt's ID.</summary>
        Public Property ID As Guid

        ''' <summary>First box number of the receipt.</summary>
        Public Property BeginBoxNr As Integer

        ''' <summary>Last box number of the receipt.</summary>
        Public Property EndBoxNr As Integer

        ''' <summary>FI per box.</summary>
        Public Property QuantityPerBoxNr As Integer

        ''' <summary>Staff person who inserted the row.</summary>
        Public Property InsertStfpID As Guid

        ''' <summary>When the row was inserted.</summary>
        Public Property InsertDt As Date

        ''' <summary>Staff person who last changed the row.</summary>
        Public Property ModifyStfpID As Guid

        ''' <summary>When the row was last changed.</summary>
        Public Property ModifyDt As Date

        ''' <summary>Free text.</summary>
        Public Property Comments As String

        ''' <summary>When the state recorded the receipt.</summary>
        Public Property RecordedDt As Date

        ''' <summary>When the state received the boxes, if it has.</summary>
        Public Property ReceivedDt As Date?

        ''' <summary>The shipments of this receipt's boxes.</summary>
        Public Property FIStockStateShipmentList As FIStockStateShipment() = New FIStockStateShipment() {}

        ''' <summary>The shipments of this receipt the client deleted.</summary>
        Public Property FIStockStateShipmentDeletedList As FIStockStateShipment() = New FIStockStateShipment() {}

    End Class
End Namespace
