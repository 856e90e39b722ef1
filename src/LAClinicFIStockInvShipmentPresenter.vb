' Presenter for the LA/Clinic FI stock inventory shipment receiving screen. When the view is ready
' it takes the stock dataset from the work item's state, or loads it through the operation proxy
' and translator. It then fills display fields on every shipment in GetData and builds each
' receipt's filtered shipment list in GetFilteredList, which the view binds to. The filter uses
' the user's view and update access levels and a cutoff date from a system parameter. Validate
' stores error text in _strErrorMsg, which Save and CheckAndSave check before they save or let the
' view close.
Imports System.Text
Imports System.Windows.Forms
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.LAClinicFIStockInventory.Interface.Constants
Imports TALMEBEX.LAClinicFIStockInventory.Interface.UIComposite
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.ErrorMessageController.Interface.Services
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.SystemParameterController.Interface.Services
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.LAClinicFIStockInventory.Interface.Views
Imports TALMEBEX.UserController.Interface.Services
Imports TALMEBEX.UserController.Interface.BusinessEntities
Imports TALMEBEX.SecurityController.Interface.Services

Public Class LAClinicFIStockInvShipmentPresenter
    Inherits Presenter(Of ILAClinicFIStockInvShipment)
    ''' <summary>
    ''' Injected through the constructor; the other service fields are set by the ServiceDependency
    ''' properties below, and OnViewReady and GetData rely on all of them being present.
    ''' </summary>
    Private _operationService As IOperationProxyService
    Private _translator As IEntityTranslatorService
    Private _laService As ILocalAgencyService
    Private _loginService As ILoginService
    Private _sysParamService As ISystemParameterService
    Private _userService As IUserService
    ''' <summary>
    ''' Working dataset; it is replaced by the translated result after each successful save.
    ''' </summary>
    Private _LAClinicFIStock As cLAClinicFIStockDatasetEntity
    ''' <summary>
    ''' Error text shared by Validate, Save, CheckAndSave and ClearErrorMessages; Nothing or empty
    ''' means no broken rules are pending.
    ''' </summary>
    Private _strErrorMsg As StringBuilder
    Private _shipmentList As New ClientList(Of cFIStockStateShipment)
    ''' <summary>
    ''' Set by the "LA/Clinic FI" node event and reset at the end of every CheckAndSave, so it only
    ''' affects the next close attempt.
    ''' </summary>
    Private _laClinicFISelected As Boolean = False
    Private _staffPersonId As Guid = Guid.Empty
    Private _userName As String = String.Empty

    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))
    ''' <summary>
    ''' Marks that the user moved to the LA/Clinic FI node, so CheckAndSave keeps the dataset in
    ''' work item state instead of prompting to save.
    ''' </summary>
    <EventSubscription("LA/Clinic FI", Thread:=ThreadOption.UserInterface)> _
    Public Sub LAClinicFINodeSelected(ByVal sender As Object, ByVal e As EventArgs)
        _laClinicFISelected = True
    End Sub
    <EventPublication("StatusUpdate", PublicationScope.Global)> _
    Public Event ShowStatusMessage As EventHandler(Of EventArgs(Of String))

    Public ReadOnly Property Data() As cLAClinicFIStockDatasetEntity
        Get
            Return _LAClinicFIStock
        End Get
    End Property
    Public Property ShipmentList() As ClientList(Of cFIStockStateShipment)
        Get
            Return _shipmentList
        End Get
        Set(ByVal value As ClientList(Of cFIStockStateShipment))
            _shipmentList = value
        End Set
    End Property
    ''' <summary>
    ''' Fetched from the system parameter service on every read, with no caching.
    ''' </summary>
    Public ReadOnly Property SysParam() As cSystemParameter
        Get
            Return _sysParamService.GetSystemParameter("Operations.StockInventoryTransactionHistory")
        End Get
    End Property

    ''' <summary>
    ''' Looked up from the login service on first use and cached once a non-empty ID is returned.
    ''' </summary>
    Public ReadOnly Property StfpID() As Guid
        Get
            If _staffPersonId.Equals(Nothing) OrElse _staffPersonId.Equals(Guid.Empty) Then
                _staffPersonId = _loginService.GetStfpID()
            End If
            Return _staffPersonId
        End Get
    End Property

    Public ReadOnly Property UserName() As String
        Get
            If String.IsNullOrEmpty(_userName) Then
                _userName = _loginService.GetUserID()
            End If
            Return _userName
        End Get
    End Property
    ''' <summary>
    ''' The system parameter's integer value is the number of months to look back. With 6, only
    ''' shipments shipped on or after the date six months before today pass the filter. With no
    ''' value, Date.MinValue is returned and every shipment passes.
    ''' </summary>
    Public ReadOnly Property RequiredDate() As Date
        Get
            Dim _monthsToSubtract As Integer
            Dim _requiredDate As DateTime = Date.MinValue
            If Me.SysParam.IntegerValue IsNot Nothing Then
                _monthsToSubtract = Me.SysParam.IntegerValue.Value
                _requiredDate = Date.Today.AddMonths(-_monthsToSubtract)
            End If
            Return _requiredDate
        End Get
    End Property
    Public Sub New(<ServiceDependency()> ByVal operationService As IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        MyBase.New()
        _translator = translator
        _operationService = operationService
    End Sub
    <ServiceDependency()> _
    Public WriteOnly Property LAService() As ILocalAgencyService
        Set(ByVal value As ILocalAgencyService)
            _laService = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property LoginService() As ILoginService
        Set(ByVal value As ILoginService)
            _loginService = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property SysParamService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _sysParamService = value
        End Set
    End Property
    <ServiceDependency()> _
    Public WriteOnly Property UserService() As IUserService
        Set(ByVal value As IUserService)
            _userService = value
        End Set
    End Property

    ''' <summary>
    ''' The dataset must be loaded before GetData, and GetData must run before GetFilteredList,
    ''' because GetData empties each receipt's filtered list. DoEvents lets the status text paint
    ''' before the slow load.
    ''' </summary>
    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        AddSaveTask("Save", "&Save")
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Getting LA/Clinic FI Stock Inventory Shipment Receiving ..."))
        Application.DoEvents()
        View.SetCursor(Cursors.WaitCursor)
        ' A dataset left in state by CheckAndSave, when the user moved to the LA/Clinic FI node,
        ' is reused here instead of being fetched again.
        _LAClinicFIStock = CType(WorkItem.State("LAClinicFIDatasetEntity"), cLAClinicFIStockDatasetEntity)
        If _LAClinicFIStock Is Nothing Then
            Dim _svcLAClinicFIStock As Global.TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity = _operationService.GetLAClinicFIStock
            _LAClinicFIStock = _translator.Translate(Of cLAClinicFIStockDatasetEntity)(_svcLAClinicFIStock)
        End If

        GetData()
        GetFilteredList()

        View.BindData()
        View.MakeReadOnly(True)
        ShowSystemMessage()
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Ready"))
        Application.DoEvents()
        View.SetCursor(Cursors.Default)
    End Sub

    ''' <summary>
    ''' Each of these three helpers asks the work item for the security service on every call rather
    ''' than holding it in a field.
    ''' </summary>
    Public Function GetUnitPermission(ByVal viewName As String, ByVal LAID As Guid?, ByVal clinicID As Guid?) As IUnitAccess
        Dim _securityService As ISecurityService = WorkItem.Services.Get(Of ISecurityService)(True)
        Return _securityService.GetUnitPermission(viewName, LAID, clinicID)
    End Function
    Public Function GetViewLevelAccess(ByVal viewName As String) As Level
        Dim _securityService As ISecurityService = WorkItem.Services.Get(Of ISecurityService)(True)
        Return _securityService.GetViewPermissionLevel(viewName)
    End Function
    Public Function GetUpdateLevel(ByVal viewName As String) As Level
        Dim _securityService As ISecurityService = WorkItem.Services.Get(Of ISecurityService)(True)
        Return _securityService.GetUpdatePermissionLevel(viewName)
    End Function
    ''' <summary>
    ''' Fills derived display fields on every shipment and empties each receipt's filtered list.
    ''' GetFilteredList then refills those lists.
    ''' </summary>
    Private Sub GetData()
        For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
            If _receipt.cFilteredShipmentList.Count > 0 Then
                _receipt.cFilteredShipmentList.Clear()
            End If
            For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                Dim _LA As cLocalAgency = _laService.GetLocalAgency(_shp.LA_ID)
                _shp.ClinicName = _laService.GetClinicIDClinicName(_shp.Cln_ID)
                ' The agency label is its FF local agency ID, two spaces, then its name.
                _shp.LAName = _LA.FFLocalAgencyID & "  " & _LA.Name
                ' Staff names are only looked up for a verify or update staff ID that is both
                ' present and not Guid.Empty.
                If _shp.VerifyStfpID IsNot Nothing Then
                    If _shp.VerifyStfpID <> Guid.Empty Then
                        _shp.VerifyStfpName = _userService.GetUserNameByStaffPersonID(_shp.VerifyStfpID).UserID
                    End If
                End If
                If _shp.UpdateStfpID IsNot Nothing Then
                    If _shp.UpdateStfpID <> Guid.Empty Then
                        _shp.UpdatedStfpName = _userService.GetUserNameByStaffPersonID(_shp.UpdateStfpID).UserID
                    End If
                End If
                ' Box numbers are inclusive. Boxes 101 to 110 give 10 boxes, and at 50 per box
                ' from the receipt that makes a total of 500.
                _shp.BoxQuantity = (_shp.EndBoxNr - _shp.BeginBoxNr) + 1
                _shp.TotalQuantity = (_shp.BoxQuantity * _receipt.QuantityPerBoxNr)
                _shp.QuantityPerBox = _receipt.QuantityPerBoxNr
            Next
        Next

    End Sub
    ''' <summary>
    ''' Adds to each receipt's filtered list only the shipments the user may see. It assumes GetData
    ''' has just emptied those lists, or shipments would be added twice.
    ''' </summary>
    Private Sub GetFilteredList()
        Dim _viewName As String = "LA/Clinic FI Stock Inventory - Shipment Receiving"
        Dim _accLev As Level = GetViewLevelAccess(_viewName)
        Dim _updateLevel As Level = GetUpdateLevel(_viewName)
        ' The outer case is the view access level and the inner case is the update level. Level
        ' One access with update level One adds nothing.
        Select Case _accLev
            Case Level.One
                Select Case _updateLevel
                    Case Level.One
                    Case Level.Two
                        ' Update level Two limits shipments to the user's own clinic, and the unit
                        ' permission is checked with both the agency and the clinic.
                        Dim _clinicID As Guid = _loginService.GetUserApplicationSetting().ClinicID
                        For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                            For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                                If _shp.Cln_ID = _clinicID AndAlso (_shp.ShippedDt.ToLocalTime >= Me.RequiredDate) Then
                                    Dim _iAccess As IUnitAccess = GetUnitPermission(_viewName, _shp.LA_ID, _shp.Cln_ID)
                                    If _iAccess.CanAccess Then
                                        _receipt.cFilteredShipmentList.Add(_shp)
                                    End If
                                End If
                            Next
                        Next
                    Case Level.Three
                        ' Update level Three limits shipments to the user's own agency, and the
                        ' unit permission is checked at agency level only.
                        Dim _laID As Guid = _loginService.GetUserApplicationSetting().LAID
                        For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                            For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                                If _shp.LA_ID = _laID AndAlso (_shp.ShippedDt.ToLocalTime >= Me.RequiredDate) Then
                                    Dim _iAccess As IUnitAccess = GetUnitPermission(_viewName, _shp.LA_ID, Nothing)
                                    If _iAccess.CanAccess Then
                                        _receipt.cFilteredShipmentList.Add(_shp)
                                    End If
                                End If
                            Next
                        Next
                    Case Level.Four
                        For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                            For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                                ' Here the unit permission is requested before the date is tested,
                                ' so every shipment costs a security call even when it is too old.
                                Dim _iAccess As IUnitAccess = GetUnitPermission(_viewName, _shp.LA_ID, Nothing)
                                If _iAccess.CanAccess AndAlso (_shp.ShippedDt.ToLocalTime >= Me.RequiredDate) Then
                                    _receipt.cFilteredShipmentList.Add(_shp)
                                End If
                            Next
                        Next
                End Select
            Case Level.Two
                For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                    For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                        ' Access level Two only takes shipments that have a clinic ID, then checks
                        ' the permission for that agency and clinic.
                        If _shp.Cln_ID IsNot Nothing AndAlso (_shp.ShippedDt.ToLocalTime >= Me.RequiredDate) Then
                            Dim _iAccess As IUnitAccess = GetUnitPermission(_viewName, _shp.LA_ID, _shp.Cln_ID)
                            If _iAccess.CanAccess Then
                                _receipt.cFilteredShipmentList.Add(_shp)
                            End If
                        End If
                    Next
                Next
            Case Level.Three
                For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                    For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                        Dim _iAccess As IUnitAccess = GetUnitPermission(_viewName, _shp.LA_ID, Nothing)
                        If _iAccess.CanAccess AndAlso (_shp.ShippedDt.ToLocalTime >= Me.RequiredDate) Then
                            _receipt.cFilteredShipmentList.Add(_shp)
                        End If
                    Next
                Next
            Case Level.Four
                For Each _receipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                    For Each _shp As cFIStockStateShipment In _receipt.cFIStockStateShipmentList
                        ' Access level Four applies only the date cutoff, with no unit permission
                        ' check.
                        If _shp.ShippedDt.ToLocalTime >= Me.RequiredDate Then
                            _receipt.cFilteredShipmentList.Add(_shp)
                        End If
                    Next
                Next
        End Select

    End Sub

    ''' <summary>
    ''' A Nothing item produces no messages. An empty list is still published and True is returned,
    ''' which clears previous messages.
    ''' </summary>
    Public Function Validate(ByVal item As cFIStockStateShipment) As Boolean
        Dim _validationResults As ValidationResults = Validation.Validate(item)
        Dim _errorMessageService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
        Dim _brokenRules As New ClientList(Of cErrorMessage)
        ' A new builder replaces the shared error text each time, so only the last validated
        ' item's errors block Save and closing.
        _strErrorMsg = New StringBuilder
        If (item IsNot Nothing) Then
            For Each _valResult As WICValidationResult In _validationResults
                ' Each validation message is read as a numeric error code. The matching public
                ' text is filled in with the result's parameters before it is collected.
                Dim _error As cErrorMessage = _errorMessageService.GetErrorMessage(Convert.ToInt32(_valResult.Message))
                _error.PublicErrorDc = String.Format(_error.PublicErrorDc, _valResult.Parameters)
                _strErrorMsg.AppendLine(_error.PublicErrorDc)
                _brokenRules.Add(_error)
            Next
        End If
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(_brokenRules))
        Return _brokenRules.Count = 0
    End Function

    ''' <summary>
    ''' If error text from the last Validate remains, the save is refused with a message box. If
    ''' nothing needs saving, the method still returns True and rebinds the view.
    ''' </summary>
    Protected Overrides Function Save() As Boolean
        View.SetFocus()
        Dim _saved As Boolean = True
        If (_strErrorMsg Is Nothing) OrElse (_strErrorMsg.Length <= 0) Then
            If _LAClinicFIStock.CheckIfSaveNeeded Then
                RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Saving LA/Clinic FI Stock Inventory Shipment ..."))
                Application.DoEvents()
                View.SetCursor(Cursors.WaitCursor)
                ' Unchanged rows are removed before the dataset is translated and sent.
                _LAClinicFIStock.RemoveUnchanged()
                Dim _svcLAClinicFIStock As Global.TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity
                _svcLAClinicFIStock = _operationService.SaveLAClinicFIStock(_translator.Translate(Of Global.TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity)(_LAClinicFIStock))
                ' The service's returned dataset replaces the local one. Derived fields and
                ' filtered lists are then rebuilt because the new objects lack them.
                _LAClinicFIStock = _translator.Translate(Of cLAClinicFIStockDatasetEntity)(_svcLAClinicFIStock)
                GetData()
                GetFilteredList()
                _saved = True
                RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Ready"))
                Application.DoEvents()
                View.SetCursor(Cursors.Default)
            End If
            View.RefreshBindData()
            View.MakeReadOnly(True)
        Else
            MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            _saved = False
        End If
        Return _saved
    End Function
    ''' <summary>
    ''' Decides whether the view may close. It returns False when errors are pending or the user
    ''' cancels the save prompt.
    ''' </summary>
    Protected Function CheckAndSave() As Boolean
        Dim continueYN As Boolean = True
        Dim res As DialogResult
        If (_strErrorMsg Is Nothing) OrElse (_strErrorMsg.Length <= 0) Then
            ' The dataset is parked in work item state here, and OnViewReady picks it up if the
            ' screen reopens after a node switch.
            WorkItem.State("LAClinicFIDatasetEntity") = _LAClinicFIStock
        Else
            MessageBox.Show(_strErrorMsg.ToString, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            continueYN = False
        End If

        ' Select Case True runs only the first case whose condition is true, so pending errors
        ' stop the later cases from running.
        Select Case True
            Case continueYN = False

            Case Me._laClinicFISelected = False
                Dim _revisionsPending As Boolean = _LAClinicFIStock.CheckIfSaveNeeded
                ' When closing for any reason other than the node switch, the parked dataset is
                ' removed so a later open loads fresh data.
                WorkItem.State.Remove("LAClinicFIDatasetEntity")
                If _revisionsPending Then
                    Dim _errorMessageService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                    ' Error message 9041 provides the text for the Yes/No/Cancel save prompt.
                    Dim _error As cErrorMessage = _errorMessageService.GetErrorMessage(9041)
                    res = MessageBox.Show(_error.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Select Case res
                        Case DialogResult.Yes
                            continueYN = Save()
                        Case DialogResult.No
                            ' Choosing No discards pending error text and lets the close go ahead
                            ' without saving.
                            ClearErrorMessages()
                            continueYN = True
                        Case DialogResult.Cancel
                            continueYN = False
                    End Select
                Else
                    continueYN = True
                End If

            Case Me._laClinicFISelected = True

        End Select
        ' Reset on every path, so a node selection affects only one close attempt.
        Me._laClinicFISelected = False
        Return continueYN
    End Function
    ''' <summary>
    ''' Empties the shared error text and publishes an empty message list, which lets Save and
    ''' CheckAndSave proceed.
    ''' </summary>
    Public Sub ClearErrorMessages()
        Dim _brokenRules As New ClientList(Of cErrorMessage)
        If _strErrorMsg IsNot Nothing Then
            _strErrorMsg.Length = 0
        End If
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(_brokenRules))
    End Sub

    ''' <summary>
    ''' Closes the base view and removes the Save task and system message. It then disposes the view
    ''' when it is disposable, and finally disposes this presenter.
    ''' </summary>
    Public Sub OnCloseView()
        MyBase.CloseView()
        RemoveSaveTask()
        RemoveSystemMessage()
        If TypeOf (Me.View) Is IDisposable Then
            CType(Me.View, IDisposable).Dispose()
        End If
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' e.Data carries the result back to whoever raised the close event. False means the close was
    ''' refused and the view stays open.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        e.Data = CheckAndSave()
        If e.Data Then
            OnCloseView()
        End If
    End Sub
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub
    ''' <summary>
    ''' The generic "Close" event takes the same check-and-close path as "CloseYourView".
    ''' </summary>
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub
End Class
