' Converts one threshold adjustment between the client entity cFIStockLocalAdjustment and the
' service object FIStockLocalAdjustment in either direction. Going to the service, it copies the
' fields and fills the insert and modify stamps from the current staff id. Coming back, it copies
' the fields, records each one in OriginalValues, and derives local times, formatted dates and the
' modifier's user name. The staff id and the id-to-name dictionary come from the constructor or
' are fetched from LoginService when absent.
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LoginController.Services

Namespace EntityTranslators
	''' <summary>
	''' Translates an inventory adjustment of a local threshold between the client entity and the
	''' service object.
	''' </summary>
	Public Class FIStockLocalAdjustmentTranslator
		Inherits EntityMapperTranslator(Of cFIStockLocalAdjustment, TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalAdjustment)

#Region "Constructor"

		''' <summary>
		''' Leaves the staff id empty and the name dictionary Nothing, so both are fetched from
		''' LoginService when first needed.
		''' </summary>
		Public Sub New()
			MyBase.New()
		End Sub

		''' <summary>
		''' Supplying a non-empty staff id and a name dictionary lets GetStfpID and GetUserName
		''' answer without calling LoginService.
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
		''' Returns the staff id set through the constructor or StfpID; while that is Guid.Empty, a
		''' new LoginService is asked on every call and its answer is not kept.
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
		''' Looks the id up in the dictionary, loading it from LoginService on the first call if
		''' none was supplied; an unknown id, or a service that returns Nothing, gives an empty
		''' string.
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
		''' Stamps the acting staff member and UTC times on new or changed adjustments. The
		''' adjustment date is a calendar date and is sent as it stands.
		''' </summary>
		Protected Overrides Function BusinessToService(service As IEntityTranslatorService, value As cFIStockLocalAdjustment) As TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalAdjustment
			' Create Basic Object
			Dim _svcObject As New TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalAdjustment

			' Copy Base Object Properties
			_svcObject.isNew = value.isNew
			_svcObject.isChanged = value.isChanged

			_svcObject.ID = value.ID

			_svcObject.FSLT_ID = value.FSLT_ID

			_svcObject.AdjustmentDt = value.AdjustmentDt

			' Reads through the property, so an adjustment whose quantity was never entered is
			' sent as 0 rather than Nothing.
			_svcObject.AdjustmentQty = value.AdjustmentQty

			_svcObject.Explanation = value.Explanation

			' Insert stamps are set only for a new adjustment.
			If (value.isNew) Then
				_svcObject.InsertStfpID = GetStfpID()
				_svcObject.InsertDt = Date.UtcNow
			Else
				_svcObject.InsertStfpID = value.InsertStfpID
				_svcObject.InsertDt = value.InsertDt
			End If

			' A new adjustment is also stamped as modified by its creator.
			If (value.isChanged Or value.isNew) Then
				_svcObject.ModifyStfpID = GetStfpID()
				_svcObject.ModifyDt = Date.UtcNow
			Else
				_svcObject.ModifyStfpID = value.ModifyStfpID
				_svcObject.ModifyDt = value.ModifyDt
			End If

			Return _svcObject
		End Function

#End Region

#Region "Service to Business"

		''' <summary>
		''' Loads an adjustment and fills OriginalValues with each stored field as it was loaded.
		''' </summary>
		Protected Overrides Function ServiceToBusiness(service As IEntityTranslatorService, value As TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalAdjustment) As cFIStockLocalAdjustment
			Dim _returnObject As New cFIStockLocalAdjustment

			' Begin Update
			_returnObject.OriginalValues.Clear()

			_returnObject.ID = value.ID
			_returnObject.OriginalValues.Add("ID", value.ID)

			_returnObject.FSLT_ID = value.FSLT_ID
			_returnObject.OriginalValues.Add("FSLT_ID", value.FSLT_ID)

			_returnObject.AdjustmentDt = value.AdjustmentDt
			_returnObject.OriginalValues.Add("AdjustmentDt", _returnObject.AdjustmentDt)

			_returnObject.AdjustmentQty = value.AdjustmentQty
			' Records the value read back through the property, so a Nothing quantity from the
			' service is stored in OriginalValues as 0.
			_returnObject.OriginalValues.Add("AdjustmentQty", _returnObject.AdjustmentQty)

			_returnObject.Explanation = value.Explanation
			_returnObject.OriginalValues.Add("Explanation", value.Explanation)

			_returnObject.InsertStfpID = value.InsertStfpID
			_returnObject.OriginalValues.Add("InsertStfpID", value.InsertStfpID)

			_returnObject.InsertDt = value.InsertDt
			_returnObject.OriginalValues.Add("InsertDt", value.InsertDt)
			' ToLocalTime uses the system time zone and treats a Date whose Kind is Unspecified as
			' UTC, matching the UtcNow stamps written by BusinessToService.
			_returnObject.LocalInsertDt = value.InsertDt.ToLocalTime

			_returnObject.ModifyStfpID = value.ModifyStfpID
			_returnObject.OriginalValues.Add("ModifyStfpID", value.ModifyStfpID)
			_returnObject.ModifiedUserName = GetUserName(value.ModifyStfpID)

			_returnObject.ModifyDt = value.ModifyDt
			_returnObject.OriginalValues.Add("ModifyDt", value.ModifyDt)
			' ModifiedDate keeps the UTC calendar day while LocalModifiedDate uses the local one;
			' for example, 01:30 UTC on the 2nd shows as the 1st in a zone five hours behind. The
			' slash in the format becomes the culture's date separator.
			_returnObject.ModifiedDate = value.ModifyDt.ToString("MM/dd/yyyy")
			_returnObject.LocalModifiedDt = value.ModifyDt.ToLocalTime
			_returnObject.LocalModifiedDate = value.ModifyDt.ToLocalTime.ToString("MM/dd/yyyy")

			Return _returnObject
		End Function

#End Region

	End Class
End Namespace
