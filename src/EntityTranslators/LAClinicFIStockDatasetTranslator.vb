' Translates the clinic stock dataset, a container for stock state receipts and local thresholds,
' each with a current list and a deleted list. Going to the service, it sets the session id, from
' the constructor or else from LoginService, and hands each of the four lists to the translator
' service as an array. Coming back, it copies the service messages and wraps each translated array
' in a ClientList. The session id travels only outward and the messages only inward.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services
Imports TALMEBEX.Services.Operations.BusinessObjects

Namespace EntityTranslators
	Public Class LAClinicFIStockDatasetTranslator
		Inherits EntityMapperTranslator(Of cLAClinicFIStockDatasetEntity, LAClinicFIStockDatasetEntity)

#Region "Constructor"

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' A non-empty session id given here is used as is; otherwise GetSessionID asks
		''' LoginService at translation time.
		''' </summary>
		Public Sub New(sessionId As Guid)
			_sessionId = sessionId
		End Sub

#End Region

#Region "Properties"
		Private _sessionId As Guid
		Public Overridable Property SessionID As Guid
			Get
				Return _sessionId
			End Get
			Set(ByVal value As Guid)
				_sessionId = value
			End Set
		End Property

		''' <summary>
		''' Falls back to a new LoginService whenever _sessionId is empty, and the fetched id is not
		''' stored back into _sessionId.
		''' </summary>
		Private Function GetSessionID() As Guid
			Dim _returnObject As Guid = Guid.Empty
			If (_sessionId.Equals(New Guid()) OrElse _sessionId.Equals(Guid.Empty)) Then
				Dim svc As ILoginService = New LoginService()
				_returnObject = svc.GetSessionID()
			Else
				_returnObject = _sessionId
			End If

			Return _returnObject
		End Function

#End Region

#Region "Business to Service"

		Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cLAClinicFIStockDatasetEntity) As LAClinicFIStockDatasetEntity
			Dim _returnObject As New LAClinicFIStockDatasetEntity

			' Each outgoing dataset carries the session id, but no service messages are sent.
			_returnObject.SessionID = GetSessionID()

			' Associated Data 
			_returnObject.FIStockStateReceiptList = _
			service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockStateReceipt())(value.cFIStockStateReceiptList.ToArray)

			' Associated Data 
			_returnObject.FIStockStateReceiptDeletedList = _
			service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockStateReceipt())(value.cFIStockStateReceiptDeletedList.ToArray)

			' Associated Data 
			_returnObject.FIStockLocalThresholdList = _
			service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold())(value.cFIStockLocalThresholdList.ToArray)

			' Associated Data 
			_returnObject.FIStockLocalThresholdDeletedList = _
			service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold())(value.cFIStockLocalThresholdDeletedList.ToArray)


			' The four lists are translated independently, and each receipt's own shipment lists
			' are handled by the receipt translation.
			Return _returnObject
		End Function

#End Region

#Region "Service to Business"

		Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity) As cLAClinicFIStockDatasetEntity
			Dim _returnObject As New cLAClinicFIStockDatasetEntity

			' Add Service Message
			_returnObject.cServiceMessages = New ClientList(Of String)(value.ServiceMessages)

			' Associated Data
			Dim cFIStockStateReceiptList() As cFIStockStateReceipt =
			   service.Translate(Of cFIStockStateReceipt())(value.FIStockStateReceiptList)
			' Each translated array is wrapped in a ClientList, in the same order as the service
			' lists.
			_returnObject.cFIStockStateReceiptList = New ClientList(Of cFIStockStateReceipt)(cFIStockStateReceiptList)

			' Associated Deleted Data
			Dim cFIStockStateReceiptDeletedList() As cFIStockStateReceipt =
			   service.Translate(Of cFIStockStateReceipt())(value.FIStockStateReceiptDeletedList)
			_returnObject.cFIStockStateReceiptDeletedList = New ClientList(Of cFIStockStateReceipt)(cFIStockStateReceiptDeletedList)

			' Associated Data
			Dim cFIStockLocalThresholdList() As cFIStockLocalThreshold =
			   service.Translate(Of cFIStockLocalThreshold())(value.FIStockLocalThresholdList)
			_returnObject.cFIStockLocalThresholdList = New ClientList(Of cFIStockLocalThreshold)(cFIStockLocalThresholdList)

			' Associated Deleted Data
			Dim cFIStockLocalThresholdDeletedList() As cFIStockLocalThreshold =
			   service.Translate(Of cFIStockLocalThreshold())(value.FIStockLocalThresholdDeletedList)
			_returnObject.cFIStockLocalThresholdDeletedList = New ClientList(Of cFIStockLocalThreshold)(cFIStockLocalThresholdDeletedList)

			' The returned entity holds no session id; only messages and the four lists are
			' populated.
			Return _returnObject
		End Function

#End Region

	End Class
End Namespace
