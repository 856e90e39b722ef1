' Stand-in for the shell's operations proxy service contract. Written for this repository.
Imports TALMEBEX.Services.Operations.BusinessObjects

Namespace TALMEBEX.OperationProxyService.Services

    ''' <summary>
    ''' Loads and saves the LA/Clinic FI stock dataset on the operations server.
    ''' </summary>
    Public Interface IOperationProxyService

        ''' <summary>Returns every receipt, shipment, threshold and adjustment.</summary>
        Function GetLAClinicFIStock() As LAClinicFIStockDatasetEntity

        ''' <summary>
        ''' Stores the new and changed rows sent, removes the rows of the deleted lists, and
        ''' returns the whole dataset as GetLAClinicFIStock would.
        ''' </summary>
        Function SaveLAClinicFIStock(ByVal dataset As LAClinicFIStockDatasetEntity) As LAClinicFIStockDatasetEntity

    End Interface
End Namespace
