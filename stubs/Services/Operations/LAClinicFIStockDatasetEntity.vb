' Stand-in for the operations server's data contract: the LA/Clinic FI stock dataset, as the
' operations service sends and takes it. Written for this repository.
Namespace TALMEBEX.Services.Operations.BusinessObjects

    ''' <summary>
    ''' The whole stock dataset: state receipts with their shipments and local thresholds with
    ''' their adjustments, plus the rows the client deleted.
    ''' </summary>
    Public Class LAClinicFIStockDatasetEntity

        ''' <summary>The session the dataset is sent in.</summary>
        Public Property SessionID As Guid

        ''' <summary>Messages from the service to the client.</summary>
        Public Property ServiceMessages As String() = New String() {}

        ''' <summary>The state receipts.</summary>
        Public Property FIStockStateReceiptList As FIStockStateReceipt() = New FIStockStateReceipt() {}

        ''' <summary>The state receipts the client deleted.</summary>
        Public Property FIStockStateReceiptDeletedList As FIStockStateReceipt() = New FIStockStateReceipt() {}

        ''' <summary>The local thresholds (one per LA and per inventory-point clinic).</summary>
        Public Property FIStockLocalThresholdList As FIStockLocalThreshold() = New FIStockLocalThreshold() {}

        ''' <summary>The local thresholds the client deleted.</summary>
        Public Property FIStockLocalThresholdDeletedList As FIStockLocalThreshold() = New FIStockLocalThreshold() {}

    End Class
End Namespace
