' Stand-in for the operations server's data contract: a shipment of FI stock boxes to an LA or
' a clinic. Written for this repository.
Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>
    ''' Boxes of one receipt shipped to an LA (Cln_ID Guid.Empty) or to one of its clinics, and
    ''' their receipt there: recorded by one staff person, verified by another. Dates are UTC.
    ''' </summary>
    Public Class FIStockStateShipment

        ''' <summary>True when the client created the row.</summary>
        Public Property isNew As Boolean

        ''' <summary>True when the client changed the row.</summary>
        Public Property isChanged As Boolean

        ''' <summary>The shipment's ID.</summary>
        Public Property ID As Guid

        ''' <summary>The receipt the boxes come from.</summary>
        Public Property FSSR_ID As Guid

        ''' <summary>The LA shipped to.</summary>
        Public Property LA_ID As Guid

        ''' <summary>The clinic shipped to; Guid.Empty for the LA itself.</summary>
        Public Property Cln_ID As Guid?

        ''' <summary>First box number shipped.</summary>
        Public Property BeginBoxNr As Integer

        ''' <summary>Last box number shipped.</summary>
        Public Property EndBoxNr As Integer

        ''' <summary>Boxes received, once recorded.</summary>
        Public Property BoxesReceivedNr As Integer?

        ''' <summary>Boxes not received, once recorded.</summary>
        Public Property BoxesNotReceivedNr As Integer?

        ''' <summary>Staff person who recorded the receipt; Guid.Empty until recorded.</summary>
        Public Property UpdateStfpID As Guid?

        ''' <summary>Staff person who verified the receipt.</summary>
        Public Property VerifyStfpID As Guid?

        ''' <summary>Staff person who inserted the row.</summary>
        Public Property InsertStfpID As Guid

        ''' <summary>When the row was inserted.</summary>
        Public Property InsertDt As Date

        ''' <summary>Staff person who last changed the row.</summary>
        Public Property ModifyStfpID As Guid

        ''' <summary>When the row was last changed.</summary>
        Public Property ModifyDt As Date

        ''' <summary>When the boxes were shipped.</summary>
        Public Property ShippedDt As Date

        ''' <summary>When the boxes were received, once recorded.</summary>
        Public Property ReceivedDt As Date?

    End Class
End Namespace
