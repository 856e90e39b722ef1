' Stand-in for the shell's operations proxy service and the operations server behind it: keeps
' the stock dataset of the data file in memory and really applies a save. Written for this
' repository.
Imports System.Reflection
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Services.Operations.BusinessObjects

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Loads and saves the LA/Clinic FI stock dataset held by the data file's StockData.
    ''' </summary>
    Friend Class OperationProxyStandIn
        Implements IOperationProxyService

        Private ReadOnly _data As StockData

        ''' <summary>Works on the stock dataset of data.</summary>
        Public Sub New(ByVal data As StockData)
            _data = data
        End Sub

        ''' <summary>A copy of every stored row; the deleted lists are empty.</summary>
        Public Function GetLAClinicFIStock() As LAClinicFIStockDatasetEntity Implements IOperationProxyService.GetLAClinicFIStock
            Dim dataset As New LAClinicFIStockDatasetEntity()
            dataset.FIStockStateReceiptList = _data.Receipts.Select(AddressOf CopyReceipt).ToArray()
            dataset.FIStockLocalThresholdList = _data.Thresholds.Select(AddressOf CopyThreshold).ToArray()
            Return dataset
        End Function

        ''' <summary>
        ''' Removes the rows of the deleted lists, stores the sent rows that are new or changed
        ''' as sent (a receipt's shipments and a threshold's adjustments likewise, inside them),
        ''' keeps the rows not sent, and returns the whole dataset as GetLAClinicFIStock does.
        ''' </summary>
        Public Function SaveLAClinicFIStock(ByVal dataset As LAClinicFIStockDatasetEntity) As LAClinicFIStockDatasetEntity Implements IOperationProxyService.SaveLAClinicFIStock
            _data.Receipts = Apply(_data.Receipts, dataset.FIStockStateReceiptList, dataset.FIStockStateReceiptDeletedList, AddressOf MergeReceipt)
            _data.Thresholds = Apply(_data.Thresholds, dataset.FIStockLocalThresholdList, dataset.FIStockLocalThresholdDeletedList, AddressOf MergeThreshold)
            Return GetLAClinicFIStock()
        End Function

        Private Shared Function CopyReceipt(ByVal receipt As FIStockStateReceipt) As FIStockStateReceipt
            Dim result As FIStockStateReceipt = Copy(receipt)
            result.FIStockStateShipmentList = receipt.FIStockStateShipmentList.Select(Function(s) Copy(s)).ToArray()
            Return result
        End Function

        Private Shared Function CopyThreshold(ByVal threshold As FIStockLocalThreshold) As FIStockLocalThreshold
            Dim result As FIStockLocalThreshold = Copy(threshold)
            result.FIStockLocalAdjustmentList = threshold.FIStockLocalAdjustmentList.Select(Function(a) Copy(a)).ToArray()
            Return result
        End Function

        Private Shared Function MergeReceipt(ByVal stored As FIStockStateReceipt, ByVal sent As FIStockStateReceipt) As FIStockStateReceipt
            Dim result As FIStockStateReceipt = Pick(stored, sent)
            result.FIStockStateShipmentList = Apply(If(stored, result).FIStockStateShipmentList, sent.FIStockStateShipmentList, sent.FIStockStateShipmentDeletedList, AddressOf Pick)
            Return result
        End Function

        Private Shared Function MergeThreshold(ByVal stored As FIStockLocalThreshold, ByVal sent As FIStockLocalThreshold) As FIStockLocalThreshold
            Dim result As FIStockLocalThreshold = Pick(stored, sent)
            result.FIStockLocalAdjustmentList = Apply(If(stored, result).FIStockLocalAdjustmentList, sent.FIStockLocalAdjustmentList, sent.FIStockLocalAdjustmentDeletedList, AddressOf Pick)
            Return result
        End Function

        ''' <summary>
        ''' The stored rows without the deleted ones, each sent row merged with the stored row of
        ''' its ID (Nothing when there is none, and then added).
        ''' </summary>
        Private Shared Function Apply(Of T As Class)(ByVal stored As T(), ByVal sent As T(), ByVal deleted As T(), ByVal merge As Func(Of T, T, T)) As T()
            Dim deletedIDs As New HashSet(Of Guid)(deleted.Select(AddressOf RowID))
            Dim rows As List(Of T) = stored.Where(Function(r) Not deletedIDs.Contains(RowID(r))).ToList()
            For Each row As T In sent
                Dim id As Guid = RowID(row)
                Dim index As Integer = rows.FindIndex(Function(r) RowID(r) = id)
                If index < 0 Then
                    rows.Add(merge(Nothing, row))
                Else
                    rows(index) = merge(rows(index), row)
                End If
            Next
            Return rows.ToArray()
        End Function

        ''' <summary>
        ''' A copy of the sent row when it is new, changed or not stored; else the stored row.
        ''' </summary>
        Private Shared Function Pick(Of T As {Class, New})(ByVal stored As T, ByVal sent As T) As T
            Dim edited As Boolean = CBool(Field(sent, "isNew")) OrElse CBool(Field(sent, "isChanged"))
            Return If(stored Is Nothing OrElse edited, Copy(sent), stored)
        End Function

        ''' <summary>
        ''' A copy of the row's fields with dates in UTC; its lists are empty and its isNew and
        ''' isChanged (the only Booleans) are False, as in a stored row.
        ''' </summary>
        Private Shared Function Copy(Of T As New)(ByVal row As T) As T
            Dim result As New T()
            For Each field As PropertyInfo In GetType(T).GetProperties()
                Dim value As Object = field.GetValue(row, Nothing)
                If TypeOf value Is Date Then
                    value = CDate(value).ToUniversalTime()
                End If
                If Not field.PropertyType.IsArray AndAlso field.PropertyType IsNot GetType(Boolean) Then
                    field.SetValue(result, value, Nothing)
                End If
            Next
            Return result
        End Function

        Private Shared Function RowID(ByVal row As Object) As Guid
            Return CType(Field(row, "ID"), Guid)
        End Function

        Private Shared Function Field(ByVal row As Object, ByVal name As String) As Object
            Return row.GetType().GetProperty(name).GetValue(row, Nothing)
        End Function

    End Class
End Namespace
