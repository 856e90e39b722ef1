' Converts stock state shipments between the client entity cFIStockStateShipment and the service
' object FIStockStateShipment. Going to the service, it copies the fields, fills insert and modify
' staff ids and UTC times for new or changed rows, and sends dates back in their saved form when
' the client has not altered them. Coming back, it snapshots every field into OriginalValues,
' converts ShippedDt and ReceivedDt to local time, and keeps the raw values in the AsSaved fields.
' Staff ids and names come from the constructor, or lazily from LoginService.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators
	Public Class FIStockStateShipmentTranslator
		Inherits EntityMapperTranslator(Of cFIStockStateShipment, TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment)

#Region "Constructor"

		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' A non-empty staff id and a non-null name map given here stop GetStfpID and GetUserName
		''' from calling LoginService.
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
		''' When no id has been set, a new LoginService is asked on every call, because the result
		''' is not cached.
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
		''' The map fetched on first use is kept in _users; an unknown id, or a map the service did
		''' not supply, gives String.Empty.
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

		Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cFIStockStateShipment) As TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment
			' Create Basic Object
			Dim _svcObject As New TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment

			' Copy Base Object Properties
			_svcObject.isNew = value.isNew
			_svcObject.isChanged = value.isChanged

			_svcObject.ID = value.ID

			_svcObject.FSSR_ID = value.FSSR_ID

			_svcObject.LA_ID = value.LA_ID

			_svcObject.Cln_ID = value.Cln_ID

			_svcObject.BeginBoxNr = value.BeginBoxNr

			_svcObject.EndBoxNr = value.EndBoxNr

			_svcObject.BoxesReceivedNr = value.BoxesReceivedNr

			_svcObject.BoxesNotReceivedNr = value.BoxesNotReceivedNr

			' UpdateStfpID and VerifyStfpID are copied as the client set them; only the insert and
			' modify pairs below are stamped by this translator.
			_svcObject.UpdateStfpID = value.UpdateStfpID

			_svcObject.VerifyStfpID = value.VerifyStfpID

			' Insert stamps apply only to new rows. Modify stamps apply to new or changed rows,
			' using GetStfpID and Date.UtcNow.
			If (value.isNew) Then
				_svcObject.InsertStfpID = GetStfpID()
			Else
				_svcObject.InsertStfpID = value.InsertStfpID
			End If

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
			If value.ShippedDtAsSaved.ToLocalTime.Equals(value.ShippedDt) Then
				_svcObject.ShippedDt = value.ShippedDtAsSaved
			Else
				_svcObject.ShippedDt = value.ShippedDt
			End If

			' Copy Date
			If (((value.ReceivedDt.HasValue AndAlso value.ReceivedDtAsSaved.HasValue) AndAlso _
			value.ReceivedDtAsSaved.Value.ToLocalTime.Equals(value.ReceivedDt.Value)) OrElse _
			(Not value.ReceivedDt.HasValue AndAlso Not value.ReceivedDtAsSaved.HasValue)) Then
				' This is taken when both received dates are present and equal after conversion,
				' or when both are absent; a date added, cleared or edited on the client sends the
				' client value.
				_svcObject.ReceivedDt = value.ReceivedDtAsSaved
			Else
				_svcObject.ReceivedDt = value.ReceivedDt
			End If

			' Shipments carry no child lists, so the service parameter goes unused in this
			' direction.
			Return _svcObject
		End Function

#End Region

#Region "Service to Business"

		Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment) As cFIStockStateShipment
			Dim _returnObject As New cFIStockStateShipment

			' Begin Update
			_returnObject.OriginalValues.Clear()

			' OriginalValues, cleared above, gets one entry per field, keyed by field name,
			' holding the value as received.
			_returnObject.ID = value.ID
			_returnObject.OriginalValues.Add("ID", value.ID)

			_returnObject.FSSR_ID = value.FSSR_ID
			_returnObject.OriginalValues.Add("FSSR_ID", value.FSSR_ID)

			_returnObject.LA_ID = value.LA_ID
			_returnObject.OriginalValues.Add("LA_ID", value.LA_ID)

			_returnObject.Cln_ID = value.Cln_ID
			_returnObject.OriginalValues.Add("Cln_ID", value.Cln_ID)

			_returnObject.BeginBoxNr = value.BeginBoxNr
			_returnObject.OriginalValues.Add("BeginBoxNr", value.BeginBoxNr)

			_returnObject.EndBoxNr = value.EndBoxNr
			_returnObject.OriginalValues.Add("EndBoxNr", value.EndBoxNr)

			_returnObject.BoxesReceivedNr = value.BoxesReceivedNr
			_returnObject.OriginalValues.Add("BoxesReceivedNr", value.BoxesReceivedNr)

			_returnObject.BoxesNotReceivedNr = value.BoxesNotReceivedNr
			_returnObject.OriginalValues.Add("BoxesNotReceivedNr", value.BoxesNotReceivedNr)

			_returnObject.UpdateStfpID = value.UpdateStfpID
			_returnObject.OriginalValues.Add("UpdateStfpID", value.UpdateStfpID)

			_returnObject.VerifyStfpID = value.VerifyStfpID
			_returnObject.OriginalValues.Add("VerifyStfpID", value.VerifyStfpID)

			_returnObject.InsertStfpID = value.InsertStfpID
			_returnObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

			_returnObject.InsertDt = value.InsertDt
			_returnObject.OriginalValues.Add("InsertDt", value.InsertDt)
			_returnObject.LocalInsertDt = value.InsertDt.ToLocalTime

			_returnObject.ModifyStfpID = value.ModifyStfpID
			_returnObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
			' This may trigger the one-time name lookup; an unknown modifier id gives an empty
			' name.
			_returnObject.ModifiedUserName = GetUserName(value.ModifyStfpID)

			_returnObject.ModifyDt = value.ModifyDt
			_returnObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
			' The raw and local forms are formatted separately, so the two date strings can differ
			' by a day near midnight.
			_returnObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
			_returnObject.LocalModifiedDt = value.ModifyDt.ToLocalTime
			_returnObject.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

			' Copy Date
			_returnObject.ShippedDt = value.ShippedDt.ToLocalTime
			' The raw service value is kept for the comparison in BusinessToService. ShippedDtDate
			' uses its date part, while OriginalValues stores the local form.
			_returnObject.ShippedDtAsSaved = value.ShippedDt
			_returnObject.ShippedDtDate = value.ShippedDt.Date
			_returnObject.OriginalValues.Add("ShippedDt", _returnObject.ShippedDt)


			' Without a received date, all three fields are left empty so the both-empty check on
			' the way back holds.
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

			Return _returnObject
		End Function

#End Region

	End Class
End Namespace
