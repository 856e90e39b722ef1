Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' The LA/Clinic FI stock dataset on the client: the receipts with their shipments and the
    ''' local thresholds with their adjustments, each with the list of its deleted rows.
    ''' </summary>
    Public Class cLAClinicFIStockDatasetEntity
        Inherits ClientEntityBase

#Region "Lists"
        Public Property cFIStockLocalThresholdList() As New ClientList(Of cFIStockLocalThreshold)
        Public Property cFIStockLocalThresholdDeletedList() As New ClientList(Of cFIStockLocalThreshold)
        ''' <summary>The thresholds the user may see, filled by the summary presenter (client only).</summary>
        Public Property cFilterThresholdList() As New ClientList(Of cFIStockLocalThreshold)
        Public Property cFIStockStateReceiptList() As New ClientList(Of cFIStockStateReceipt)
        Public Property cFIStockStateReceiptDeletedList() As New ClientList(Of cFIStockStateReceipt)
        Public Property cServiceMessages() As New ClientList(Of String)
#End Region

#Region "Methods"
        ''' <summary>
        ''' True when any row is new or changed, or any deleted list holds a row.
        ''' </summary>
        Public Function CheckIfSaveNeeded() As Boolean
            If cFIStockLocalThresholdDeletedList.Count > 0 OrElse cFIStockStateReceiptDeletedList.Count > 0 Then
                Return True
            End If
            Return cFIStockLocalThresholdList.Any(Function(t) IsToSave(t)) OrElse _
                cFIStockStateReceiptList.Any(Function(r) IsToSave(r))
        End Function

        ''' <summary>
        ''' Drops the rows that are neither new nor changed. A row stays while one of its child
        ''' rows is new or changed, or its deleted child list holds a row.
        ''' </summary>
        Public Sub RemoveUnchanged()
            For Each threshold As cFIStockLocalThreshold In cFIStockLocalThresholdList.ToArray()
                For Each adjustment As cFIStockLocalAdjustment In threshold.cFIStockLocalAdjustmentList.ToArray()
                    If Not IsNewOrChanged(adjustment) Then
                        threshold.cFIStockLocalAdjustmentList.Remove(adjustment)
                    End If
                Next
                If Not IsToSave(threshold) Then
                    cFIStockLocalThresholdList.Remove(threshold)
                End If
            Next
            For Each receipt As cFIStockStateReceipt In cFIStockStateReceiptList.ToArray()
                For Each shipment As cFIStockStateShipment In receipt.cFIStockStateShipmentList.ToArray()
                    If Not IsNewOrChanged(shipment) Then
                        receipt.cFIStockStateShipmentList.Remove(shipment)
                    End If
                Next
                If Not IsToSave(receipt) Then
                    cFIStockStateReceiptList.Remove(receipt)
                End If
            Next
        End Sub

        Private Shared Function IsNewOrChanged(ByVal entity As ClientEntityBase) As Boolean
            Return entity.isNew OrElse entity.isChanged
        End Function

        Private Shared Function IsToSave(ByVal threshold As cFIStockLocalThreshold) As Boolean
            Return IsNewOrChanged(threshold) OrElse threshold.cFIStockLocalAdjustmentDeletedList.Count > 0 OrElse _
                threshold.cFIStockLocalAdjustmentList.Any(Function(a) IsNewOrChanged(a))
        End Function

        Private Shared Function IsToSave(ByVal receipt As cFIStockStateReceipt) As Boolean
            Return IsNewOrChanged(receipt) OrElse receipt.cFIStockStateShipmentDeletedList.Count > 0 OrElse _
                receipt.cFIStockStateShipmentList.Any(Function(s) IsNewOrChanged(s))
        End Function
#End Region

    End Class
End Namespace
