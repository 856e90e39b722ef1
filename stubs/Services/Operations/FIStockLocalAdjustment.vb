' Stand-in for the operations server's data contract: an inventory adjustment of a local
' threshold. Written for this repository.
Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>
    ''' A correction of an LA's or clinic's FI stock inventory. Dates are UTC.
    ''' </summary>
    Public Class FIStockLocalAdjustment

        ''' <summary>True when the client created the row.</summary>
        Public Property isNew As Boolean

        ''' <summary>True when the client changed the row.</summary>
        Public Property isChanged As Boolean

        ''' <summary>The adjustment's ID.</summary>
        Public Property ID As Guid

        ''' <summary>The threshold adjusted.</summary>
        Public Property FSLT_ID As Guid

        ''' <summary>When the adjustment applies.</summary>
        Public Property AdjustmentDt As Date

        ''' <summary>FI added (negative: removed).</summary>
        Public Property AdjustmentQty As Integer

        ''' <summary>Why the inventory was adjusted.</summary>
        Public Property Explanation As String

        ''' <summary>Staff person who inserted the row.</summary>
        Public Property InsertStfpID As Guid

        ''' <summary>When the row was inserted.</summary>
        Public Property InsertDt As Date

        ''' <summary>Staff person who last changed the row.</summary>
        Public Property ModifyStfpID As Guid

        ''' <summary>When the row was last changed.</summary>
        Public Property ModifyDt As Date

    End Class
End Namespace
