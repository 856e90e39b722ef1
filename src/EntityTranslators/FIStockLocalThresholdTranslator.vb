' Converts a local threshold, together with its two adjustment lists, between the client entity
' cFIStockLocalThreshold and the service object FIStockLocalThreshold. Scalar fields and the
' insert and modify stamps are handled as in the adjustment translator, with the staff id and user
' names taken from the constructor or from LoginService. The adjustment lists are handed back to
' the translator service as arrays, so non-empty lists need a translator for the adjustment pair
' registered with that same service.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators
	''' <summary>
	''' Translates a local threshold and its adjustment lists between the client entity and the
	''' service object.
	''' </summary>
	Public Class FIStockLocalThresholdTranslator
		Inherits EntityMapperTranslator(Of cFIStockLocalThreshold, TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold)

#Region "Constructor"

		''' <summary>
		''' With no staff id or names supplied, both come from LoginService on first use.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' The values given here serve only this translator; adjustments in the lists are stamped
		''' by whichever adjustment translator the service holds.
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
		''' Returns the supplied staff id, or, while it is Guid.Empty, asks a new LoginService on
		''' each call.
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
		''' Loads the id-to-name dictionary from LoginService on first use if none was supplied; ids
		''' not in it give an empty string.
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

		''' <summary>
		''' Stamps the acting staff member and UTC times on new or changed thresholds. The order
		''' date is a calendar date and is sent as it stands.
		''' </summary>
		Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cFIStockLocalThreshold) As TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold
			' Create Basic Object
			Dim _svcObject As New TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold

			' Copy Base Object Properties
			_svcObject.isNew = value.isNew
			_svcObject.isChanged = value.isChanged

			_svcObject.ID = value.ID

			_svcObject.LA_ID = value.LA_ID

			_svcObject.Cln_ID = value.Cln_ID

			_svcObject.ReplenishmentQty = value.ReplenishmentQty

			_svcObject.OrderQty = value.OrderQty

			_svcObject.OrderDt = value.OrderDt

			' Insert stamps are set only for a new threshold.
			If (value.isNew) Then
				_svcObject.InsertStfpID = GetStfpID()
				_svcObject.InsertDt = Date.UtcNow
			Else
				_svcObject.InsertStfpID = value.InsertStfpID
				_svcObject.InsertDt = value.InsertDt
			End If

			' A new threshold is also stamped as modified by its creator.
			If (value.isChanged Or value.isNew) Then
				_svcObject.ModifyStfpID = GetStfpID()
				_svcObject.ModifyDt = Date.UtcNow
			Else
				_svcObject.ModifyStfpID = value.ModifyStfpID
				_svcObject.ModifyDt = value.ModifyDt
			End If

			' Associated Data List
			_svcObject.FIStockLocalAdjustmentList = _
					service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalAdjustment())(value.cFIStockLocalAdjustmentList.ToArray)

			' Each list is turned into an array so the service's array branch translates it
			' element by element through the registered adjustment translator. An empty list
			' becomes an empty service array with no translator lookup, while a non-empty one
			' throws InvalidOperationException if no such translator is registered.
			_svcObject.FIStockLocalAdjustmentDeletedList = _
					service.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalAdjustment())(value.cFIStockLocalAdjustmentDeletedList.ToArray)
			Return _svcObject
		End Function

#End Region

#Region "Service to Business"

		''' <summary>
		''' Loads a threshold and fills OriginalValues with each stored field as it was loaded.
		''' </summary>
		Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold) As cFIStockLocalThreshold
			Dim _returnObject As New cFIStockLocalThreshold

			' Begin Update
			_returnObject.OriginalValues.Clear()

			_returnObject.ID = value.ID
			_returnObject.OriginalValues.Add("ID", value.ID)

			_returnObject.LA_ID = value.LA_ID
			_returnObject.OriginalValues.Add("LA_ID", value.LA_ID)

			_returnObject.Cln_ID = value.Cln_ID
			_returnObject.OriginalValues.Add("Cln_ID", value.Cln_ID)

			_returnObject.ReplenishmentQty = value.ReplenishmentQty
			_returnObject.OriginalValues.Add("ReplenishmentQty", value.ReplenishmentQty)

			_returnObject.OrderQty = value.OrderQty
			_returnObject.OriginalValues.Add("OrderQty", value.OrderQty)

			_returnObject.OrderDt = value.OrderDt
			' OrderDt is stored and recorded as received, with no time-zone conversion, unlike the
			' insert and modify stamps.
			_returnObject.OriginalValues.Add("OrderDt", value.OrderDt)

			_returnObject.InsertStfpID = value.InsertStfpID
			_returnObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

			_returnObject.InsertDt = value.InsertDt
			_returnObject.OriginalValues.Add("InsertDt", value.InsertDt)
			' ToLocalTime reads a Date with Unspecified Kind as UTC, matching the UtcNow stamps
			' written by BusinessToService.
			_returnObject.LocalInsertDt = value.InsertDt.ToLocalTime

			_returnObject.ModifyStfpID = value.ModifyStfpID
			_returnObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
			' Empty when the modifier id is not in the names dictionary.
			_returnObject.ModifiedUserName = GetUserName(value.ModifyStfpID)

			_returnObject.ModifyDt = value.ModifyDt
			_returnObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
			' ModifiedDate is the UTC day and LocalModifiedDate the local day, so near midnight
			' they differ; for example, 23:00 UTC on the 1st is 01:00 on the 2nd at UTC+2.
			_returnObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
			_returnObject.LocalModifiedDt = value.ModifyDt.ToLocalTime
			_returnObject.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

			' Associated Data List
			Dim cFIStockLocalAdjustmentList() As cFIStockLocalAdjustment =
			   service.Translate(Of cFIStockLocalAdjustment())(value.FIStockLocalAdjustmentList)
			' A Nothing list from the service comes back from Translate as a zero-length array, so
			' a threshold with no adjustments gets an empty ClientList rather than one built from
			' Nothing.
			_returnObject.cFIStockLocalAdjustmentList = New ClientList(Of cFIStockLocalAdjustment)(cFIStockLocalAdjustmentList)

			Dim cFIStockLocalAdjustmentDeletedList() As cFIStockLocalAdjustment =
			   service.Translate(Of cFIStockLocalAdjustment())(value.FIStockLocalAdjustmentDeletedList)
			' Deleted adjustments are rebuilt the same way, each through the adjustment
			' translator, so their fields also get OriginalValues entries.
			_returnObject.cFIStockLocalAdjustmentDeletedList = New ClientList(Of cFIStockLocalAdjustment)(cFIStockLocalAdjustmentDeletedList)

			Return _returnObject
		End Function

#End Region

	End Class
End Namespace
