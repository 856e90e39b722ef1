' Converts stock state receipts between the client entity cFIStockStateReceipt and the service
' object FIStockStateReceipt, in both directions. Going to the service, it copies the fields,
' stamps staff ids and UTC times when the entity is new or changed, and passes the attached
' shipment lists to the translator service. Coming back, it records each field in OriginalValues,
' shows dates in local time while keeping the raw service values in the AsSaved fields, and looks
' up the modifier's name. BusinessToService uses those AsSaved fields to send unedited dates back
' exactly as received.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators
	Public Class FIStockStateReceiptTranslator
		Inherits EntityMapperTranslator(Of cFIStockStateReceipt, TALMEBEX.Services.Operations.BusinessObjects.FIStockStateReceipt)

#Region "Constructor"

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Lets the caller supply the staff id and a preloaded id-to-name map, so translating many
		''' records need not query LoginService each time; passing Guid.Empty or Nothing makes the
		''' helpers below fall back to LoginService.
		''' </summary>
		Public Sub New(stfpId As Guid, users As Dictionary(Of Guid, String))
			_stfpId = stfpId
			_users = users
		End Sub

#End Region

#Region "Properties"
		Private _stfpId As Guid
		Public Overridable Property StfpID As Guid
			Get
				Return _stfpId
			End Get
			Set(ByVal value As Guid)
				_stfpId = value
			End Set
		End Property

#End Region

#Region "User Names"

		''' <summary>
		''' Returns the configured staff id, or asks a new LoginService when none was set; the
		''' fallback result is not stored, so every call made without a configured id queries the
		''' service again.
		''' </summary>
		Private Function GetStfpID() As Guid
			Dim _returnObject As Guid = Guid.Empty
			If (_stfpId.Equals(New Guid()) OrElse _stfpId.Equals(Guid.Empty)) Then
				Dim svc As ILoginService = New LoginService()
				_returnObject = svc.GetStfpID()
			Else
				_returnObject = _stfpId
			End If

			Return _returnObject
		End Function

		Private _users As Dictionary(Of Guid, String)

		''' <summary>
		''' Loads the whole name map from LoginService on first use and keeps it in _users for later
		''' calls; an id missing from the map, or a map the service did not supply, yields
		''' String.Empty.
		''' </summary>
		Private Function GetUserName(id As Guid) As String
			Dim _returnObject As String = String.Empty
			If _users Is Nothing Then
				Dim svc As ILoginService = New LoginService()
				_users = svc.GetUserNames()
			End If

			If _users IsNot Nothing Then
				If _users.ContainsKey(id) Then
					_returnObject = _users(id)
				End If
			End If

			Return _returnObject
		End Function

#End Region

#Region "Business to Service"

		Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cFIStockStateReceipt) As TALMEBEX.Services.Operations.BusinessObjects.FIStockStateReceipt
			' Create Basic Object
			Dim _svcObject As New TALMEBEX.Services.Operations.BusinessObjects.FIStockStateReceipt

			' Copy Base Object Properties
			_svcObject.isNew = value.isNew
			_svcObject.isChanged = value.isChanged

			_svcObject.ID = value.ID

			_svcObject.BeginBoxNr = value.BeginBoxNr

			_svcObject.EndBoxNr = value.EndBoxNr

			_svcObject.QuantityPerBoxNr = value.QuantityPerBoxNr

			' Insert stamps apply only to new records and modify stamps to new or changed ones;
			' otherwise the values read from the service pass back unchanged. Stamp times come
			' from Date.UtcNow.
			If (value.isNew) Then
				_svcObject.InsertStfpID = GetStfpID()
			Else
				_svcObject.InsertStfpID = value.InsertStfpID
			End If

			_svcObject.Comments = value.Comments

			' Last Updated
			If (value.isNew) Then
				_svcObject.InsertDt = Date.UtcNow
			Else
				_svcObject.InsertDt = value.InsertDt
			End If

			If (value.isChanged Or value.isNew) Then
				_svcObject.ModifyStfpID = GetStfpID()
			Else
				_svcObject.ModifyStfpID = value.ModifyStfpID
			End If

			' Last Updated
			If (value.isChanged Or value.isNew) Then
				_svcObject.ModifyDt = Date.UtcNow
			Else
				_svcObject.ModifyDt = value.ModifyDt
			End If

			' Copy Date
			If value.RecordedDtAsSaved.ToLocalTime.Equals(value.RecordedDt) Then
				_svcObject.RecordedDt = value.RecordedDtAsSaved
			Else
				_svcObject.RecordedDt = value.RecordedDt
			End If

			' Copy Date
			If (((value.ReceivedDt.HasValue AndAlso value.ReceivedDtAsSaved.HasValue) AndAlso _
			value.ReceivedDtAsSaved.Value.ToLocalTime.Equals(value.ReceivedDt.Value)) OrElse _
			(Not value.ReceivedDt.HasValue AndAlso Not value.ReceivedDtAsSaved.HasValue)) Then
				' This branch runs when both received dates exist and still match after local
				' conversion, or when both are empty, so an unset date stays Nothing; any other
				' mix, such as a date newly entered on the client, sends the client value.
				_svcObject.ReceivedDt = value.ReceivedDtAsSaved
			Else
				_svcObject.ReceivedDt = value.ReceivedDt
			End If

			' Associated Data List
			_svcObject.FIStockStateShipmentList = _
					service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment())(value.cFIStockStateShipmentList.ToArray)

			' The deleted list, like the current list above, goes to the translator service as an
			' array, so each shipment is converted outside this class.
			_svcObject.FIStockStateShipmentDeletedList = _
					service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment())(value.cFIStockStateShipmentDeletedList.ToArray)
			Return _svcObject
		End Function

#End Region

#Region "Service to Business"

		Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As TALMEBEX.Services.Operations.BusinessObjects.FIStockStateReceipt) As cFIStockStateReceipt
			Dim _returnObject As New cFIStockStateReceipt

			' Begin Update
			_returnObject.OriginalValues.Clear()

			' Each field is assigned and then recorded in OriginalValues under its own name, with
			' the value as received.
			_returnObject.ID = value.ID
			_returnObject.OriginalValues.Add("ID", value.ID)

			_returnObject.BeginBoxNr = value.BeginBoxNr
			_returnObject.OriginalValues.Add("BeginBoxNr", value.BeginBoxNr)

			_returnObject.EndBoxNr = value.EndBoxNr
			_returnObject.OriginalValues.Add("EndBoxNr", value.EndBoxNr)

			_returnObject.QuantityPerBoxNr = value.QuantityPerBoxNr
			_returnObject.OriginalValues.Add("QuantityPerBoxNr", value.QuantityPerBoxNr)

			_returnObject.InsertStfpID = value.InsertStfpID
			_returnObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

			_returnObject.Comments = value.Comments
			_returnObject.OriginalValues.Add("Comments", value.Comments)

			_returnObject.InsertDt = value.InsertDt
			_returnObject.OriginalValues.Add("InsertDt", value.InsertDt)
			_returnObject.LocalInsertDt = value.InsertDt.ToLocalTime

			_returnObject.ModifyStfpID = value.ModifyStfpID
			_returnObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
			_returnObject.ModifiedUserName = GetUserName(value.ModifyStfpID)

			_returnObject.ModifyDt = value.ModifyDt
			_returnObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
			' ModifiedDate formats the raw service time, and LocalModifiedDate formats it after
			' ToLocalTime, so near midnight the two strings can show different days; the '/' in
			' the pattern prints the culture's date separator.
			_returnObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
			_returnObject.LocalModifiedDt = value.ModifyDt.ToLocalTime
			_returnObject.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

			' Copy Date
			_returnObject.RecordedDt = value.RecordedDt.ToLocalTime
			' RecordedDtAsSaved keeps the raw value for the check in BusinessToService, and
			' RecordedDtDate takes the date part of that raw value. The OriginalValues entry,
			' unlike the others, stores the local-time form.
			_returnObject.RecordedDtAsSaved = value.RecordedDt
			_returnObject.RecordedDtDate = value.RecordedDt.Date
			_returnObject.OriginalValues.Add("RecordedDt", _returnObject.RecordedDt)


			' When no received date exists, all three received fields stay empty, which lets
			' BusinessToService take its both-empty branch.
			If (value.ReceivedDt.HasValue) Then
				' Copy Date
				_returnObject.ReceivedDt = value.ReceivedDt.Value.ToLocalTime
				_returnObject.ReceivedDtAsSaved = value.ReceivedDt
				_returnObject.ReceivedDtDate = value.ReceivedDt.Value.Date
			Else
				_returnObject.ReceivedDt = value.ReceivedDt
				_returnObject.ReceivedDtAsSaved = value.ReceivedDt
				_returnObject.ReceivedDtDate = Nothing
			End If
			_returnObject.OriginalValues.Add("ReceivedDt", _returnObject.ReceivedDt)

			' Associated Data List
			Dim cFIStockStateShipmentList() As cFIStockStateShipment =
			   service.Translate(Of cFIStockStateShipment())(value.FIStockStateShipmentList)
			_returnObject.cFIStockStateShipmentList = New ClientList(Of cFIStockStateShipment)(cFIStockStateShipmentList)

			Dim cFIStockStateShipmentDeletedList() As cFIStockStateShipment =
			   service.Translate(Of cFIStockStateShipment())(value.FIStockStateShipmentDeletedList)
			_returnObject.cFIStockStateShipmentDeletedList = New ClientList(Of cFIStockStateShipment)(cFIStockStateShipmentDeletedList)

			Return _returnObject
		End Function

#End Region

	End Class
End Namespace
