Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' A receipt of FI stock at state level: a range of boxes and the shipments that send them
    ''' on to LAs and clinics.
    ''' </summary>
    Public Class cFIStockStateReceipt
        Inherits ClientEntityBase

#Region "Properties"
        Public Property BeginBoxNr() As Integer
        Public Property EndBoxNr() As Integer
        Public Property QuantityPerBoxNr() As Integer
        Public Property Comments() As String
        ''' <summary>Local time, as shown.</summary>
        Public Property RecordedDt() As Date
        ''' <summary>As stored (UTC).</summary>
        Public Property RecordedDtAsSaved() As Date
        Public Property RecordedDtDate() As Date
        Public Property ReceivedDt() As Date?
        Public Property ReceivedDtAsSaved() As Date?
        Public Property ReceivedDtDate() As Date?
        Public Property cFIStockStateShipmentList() As New ClientList(Of cFIStockStateShipment)
        Public Property cFIStockStateShipmentDeletedList() As New ClientList(Of cFIStockStateShipment)
        ''' <summary>The shipments the user may see, filled by the shipment presenter (client only).</summary>
        Public Property cFilteredShipmentList() As New ClientList(Of cFIStockStateShipment)
#End Region

    End Class
End Namespace
