' Presents a summary of FI stock inventory for each local agency, and for each clinic that is an
' inventory point. OnViewReady loads the dataset, either from the WorkItem state or from the
' operation service, and adds missing threshold rows for the user's agencies and clinics. It then
' runs GetData, GetFilteredList, a sort and the view binding, in that order. GetData computes each
' row's current inventory, months of stock and warning through GetCurrentInventory and GetWarning.
' GetFilteredList picks the visible rows from the user's view and update permission levels. Save
' sends changes to the service, replaces the dataset with the reply and reruns the same chain plus
' AddClnInventoryToLA. Validate fills _strErrorMsg, and Save and CheckAndSave refuse to continue
' while it holds text.
Imports System.ComponentModel
Imports System.Text
Imports System.Windows.Forms

Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports Microsoft.Practices.CompositeUI.Utility
Imports Microsoft.Practices.EnterpriseLibrary.Validation

Imports TALMEBEX.LAClinicCountiesController.Interface
Imports TALMEBEX.LAClinicFIStockInventory.Interface
Imports TALMEBEX.ErrorMessageController.Interface
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.UserController.Interface
Imports TALMEBEX.LoginController.Interface
Imports TALMEBEX.SystemParameterController.Interface
Imports TALMEBEX.LoginController.Interface.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.Services
Imports TALMEBEX.SecurityController.Interface.Services
Imports TALMEBEX.UserController.Interface.Services
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.ErrorMessageController.Interface.BusinessEntities
Imports TALMEBEX.CacheConfigController.Interface.Services

''' <summary>
''' Works on the view through ILAClinicFIStockSummary and holds the dataset, the user's clinic map
''' and the latest validation text across calls.
''' </summary>
Public Class LAClinicFIStockSummaryPresenter
    Inherits Presenter(Of ILAClinicFIStockSummary)

#Region "Fields"

    ' Data Member of SystemParameter
    Private _operationService As IOperationProxyService
    ''' <summary>
    ''' Converts between the service-side dataset type and the client cLAClinicFIStockDatasetEntity,
    ''' in both directions.
    ''' </summary>
    Private _translator As IEntityTranslatorService
    Private _laService As ILocalAgencyService
    Private _loginService As ILoginService
    Private _userService As IUserService
    Private _sysParamService As ISystemParameterService
    ''' <summary>
    ''' The working dataset, holding thresholds, the filtered threshold list and stock receipts with
    ''' their shipments. Save replaces it with the translated reply from the service.
    ''' </summary>
    Private _LAClinicFIStock As cLAClinicFIStockDatasetEntity
    ''' <summary>
    ''' Running total of units received within the last twelve months for the threshold GetData is
    ''' processing. It is reset to zero at the start of each threshold.
    ''' </summary>
    Private _receivedQty As Integer

    ' Error messages
    Private _strErrorMsg As StringBuilder
    ''' <summary>
    ''' Scratch clinic that TotalFI, GetData and AddClnInventoryToLA overwrite. Read it only
    ''' straight after the call that set it.
    ''' </summary>
    Private _clinic As cClinicList
    Private _isValid As Boolean = False
    ''' <summary>
    ''' Set by the "LA/Clinic FI" subscription. CheckAndSave reads it to decide whether the dataset
    ''' is cached in WorkItem state or discarded, and then resets it.
    ''' </summary>
    Private _laClinicFISelected As Boolean = False
    ''' <summary>
    ''' Maps each of the user's clinic IDs to that clinic's LA ID. ContainsKey tests whether a
    ''' clinic is the user's, and ContainsValue tests whether the user has any clinic in an agency.
    ''' </summary>
    Private _userClinicList As Dictionary(Of Guid, Guid)

#End Region

#Region "Events"

    ' Events for status message
    <EventPublication("StatusUpdate", PublicationScope.Global)> _
    Public Event ShowStatusMessage As EventHandler(Of EventArgs(Of String))

    ''' <summary>
    ''' Publishes a list of error messages to global subscribers. An empty list is sent to clear
    ''' what they show.
    ''' </summary>
    <EventPublication("ShowMessages", PublicationScope.Global)> _
    Public Event SendMessages As EventHandler(Of EventArgs(Of ClientList(Of cErrorMessage)))

#End Region

    ''' <summary>
    ''' Only raises the flag. The effect comes later, when CheckAndSave runs on close.
    ''' </summary>
    <EventSubscription("LA/Clinic FI", Thread:=ThreadOption.UserInterface)> _
    Public Sub LAClinicFINodeSelected(ByVal sender As Object, ByVal e As EventArgs)
        _laClinicFISelected = True
    End Sub

#Region "Properties"

#Region "Data Accessor"

    ''' <summary>
    ''' Returns the same object as _LAClinicFIStock, so filters written through Data and sorts done
    ''' through the field act on one list.
    ''' </summary>
    Public ReadOnly Property Data() As cLAClinicFIStockDatasetEntity
        Get
            Return _LAClinicFIStock
        End Get

    End Property

#End Region

    Public Property IsValid As Boolean
        Get
            Return _isValid
        End Get
        Set(value As Boolean)
            _isValid = value
        End Set
    End Property

#Region "Total Issued FI"
    ''' <summary>
    ''' Default indexed property giving the number of FIs issued by a clinic, or 0 when FiIssuedNr
    ''' has no value. It also overwrites _clinic as a side effect.
    ''' </summary>
    Default Public ReadOnly Property TotalFI(ByVal clinicId As Guid) As Integer
        Get
            _clinic = _laService.GetClinic(clinicId)
            Dim nrFIs As Integer = 0
            If _clinic.FiIssuedNr IsNot Nothing Then
                nrFIs = _clinic.FiIssuedNr.Value
            End If

            Return nrFIs
        End Get

    End Property
#End Region

#Region "Required Date"
    ''' <summary>
    ''' Cutoff for listing adjustments: today minus the months in the system parameter. For example,
    ''' a value of 6 gives today minus 6 months. With no value it returns DateTime.MinValue, so
    ''' every adjustment qualifies.
    ''' </summary>
    Private ReadOnly Property requiredDate() As DateTime
        Get
            Dim rDate As DateTime = DateTime.MinValue
            Dim sysParam As cSystemParameter = _sysParamService.GetSystemParameter("Operations.StockInventoryTransactionHistory")
            If sysParam.IntegerValue IsNot Nothing Then
                rDate = DateTime.Today.AddMonths(0 - sysParam.IntegerValue.Value)
            End If

            Return rDate
        End Get
    End Property

#End Region

#Region "Wastage Factor"

    ''' <summary>
    ''' Turns the wastage percentage parameter into a fraction. For example, 5 becomes 0.05. A
    ''' missing parameter, a missing value or zero gives 0, so no wastage is added.
    ''' </summary>
    Public ReadOnly Property WastageFactor() As Decimal
        Get
            Dim wastageRate As Decimal = 0.0
            Dim sysParam As cSystemParameter = _sysParamService.GetSystemParameter("System.FIStockWastageFactor")
            If sysParam IsNot Nothing Then
                If sysParam.IntegerValue IsNot Nothing AndAlso sysParam.IntegerValue.Value <> 0 Then
                    wastageRate = sysParam.IntegerValue.Value / 100.0
                End If
            End If

            Return wastageRate
        End Get
    End Property
#End Region

#Region "UserName"

    ''' <summary>
    ''' Looks up the staff person and returns its UserID, or an empty string when no staff person is
    ''' found.
    ''' </summary>
    Private ReadOnly Property UserID(ByVal stfpID As Guid) As String
        Get
            Dim userName As String = String.Empty
            Dim staffPerson As cStaffPerson = _userService.GetUserNameByStaffPersonID(stfpID)
            If staffPerson IsNot Nothing Then
                userName = staffPerson.UserID
            End If
            Return userName
        End Get
    End Property
#End Region

#Region "Received Required Date"
    ''' <summary>
    ''' Fixed twelve-month window. Shipments shipped on or after this date count toward received
    ''' quantity and so toward inventory months.
    ''' </summary>
    Private ReadOnly Property RequiredRecdDt() As DateTime
        Get
            Return DateTime.Today.AddMonths(-12)
        End Get
    End Property
#End Region

#End Region

#Region "Security"
    ''' <summary>
    ''' Resolves the security service from the WorkItem on each call and returns the unit access for
    ''' the view, agency and optional clinic. A Nothing clinicId asks at agency level.
    ''' </summary>
    Public Function GetUnitPermission(ByVal viewName As String, ByVal LAID As Guid, ByVal clinicId As Guid?) As IUnitAccess
        Dim securitySvc As ISecurityService
        securitySvc = WorkItem.Services.Get(Of ISecurityService)(True)

        Return securitySvc.GetUnitPermission(viewName, LAID, clinicId)
    End Function

    ''' <summary>
    ''' Read access level for the named view. GetFilteredList uses it as the outer selector.
    ''' </summary>
    Public Function GetViewLevelAccess(viewName As String) As Level
        Dim securityService As ISecurityService
        securityService = WorkItem.Services.Get(Of ISecurityService)(True)
        Return securityService.GetViewPermissionLevel(viewName)
    End Function

    ''' <summary>
    ''' Update access level for the named view. GetFilteredList uses it as the inner selector when
    ''' the view level is State.
    ''' </summary>
    Function GetUpdateLevel(viewName As String) As Level
        Dim securityService As ISecurityService
        securityService = WorkItem.Services.Get(Of ISecurityService)(True)
        Return securityService.GetUpdatePermissionLevel(viewName)
    End Function

#End Region

#Region "Service Setter for Injection"

    ''' <summary>
    ''' The operation and translator services come in through the constructor. The other services
    ''' are set through the ServiceDependency property setters below.
    ''' </summary>
    Public Sub New(<ServiceDependency()> ByVal operationService As IOperationProxyService, <ServiceDependency()> ByVal translator As IEntityTranslatorService)
        'Dependency Injection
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
    Public WriteOnly Property UserService() As IUserService
        Set(ByVal value As IUserService)
            _userService = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property SysParamService() As ISystemParameterService
        Set(ByVal value As ISystemParameterService)
            _sysParamService = value
        End Set
    End Property


#End Region

#Region "Methods"

#Region "OnViewReady"
    ''' <summary>
    ''' Populate the LA / Clinic FI Stock Inventory
    ''' </summary>

    Public Overrides Sub OnViewReady()
        ' Base setup runs before the Save task is added and before data is loaded.
        MyBase.OnViewReady()
        ' add save button on tool bar
        AddSaveTask("Save", "&Save")

        ' Reuses a dataset that CheckAndSave cached under this key, so returning to the view keeps
        ' its unsaved edits. Without a cached copy the dataset is fetched and translated.
        _LAClinicFIStock = CType(WorkItem.State("LAClinicFIDatasetEntity"), cLAClinicFIStockDatasetEntity)

        ' DoEvents lets the status text and cursor change paint before the long fetch blocks the
        ' UI thread.
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Getting LA/Clinic FI Stock Inventory Summary ..."))
        ' show hour glass when retrieving data, change back to default when done. 
        System.Windows.Forms.Application.DoEvents()
        View.SetCursor(Cursors.WaitCursor)

        If (_LAClinicFIStock Is Nothing) Then
            'Get csc fi Stock from database.
            Dim datasetEntity As TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity = _operationService.GetLAClinicFIStock()
            _LAClinicFIStock = _translator.Translate(Of cLAClinicFIStockDatasetEntity)(datasetEntity)
        End If
        Dim clnList As ClientList(Of cClinicList)
        Dim isAdded As Boolean = False
        ' Rebuilt on each view load from the clinics returned as the user's own.
        _userClinicList = New Dictionary(Of Guid, Guid)


        Dim myClns As ClientList(Of cClinicList) = CType(_laService.GetMyClinics(False, True), ClientList(Of cClinicList))

        For Each myCln As cClinicList In myClns
            _userClinicList.Add(myCln.ID, myCln.LA_ID)
        Next

        ' Loops over all clinics and adds rows only where the user's clinic map allows. Rows
        ' already in the dataset only get their FF IDs refreshed.
        clnList = _laService.GetClinics(False, True)

        For Each clinic As cClinicList In clnList
            isAdded = False
            ' Looks for the agency-level row of this clinic's LA, meaning the row with no clinic
            ' ID. Clinic-level rows of the same LA are skipped.
            For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList

                If (clinic.LA_ID = threshold.LA_ID) Then

                    If threshold.Cln_ID IsNot Nothing AndAlso threshold.Cln_ID <> Guid.Empty Then
                        Continue For
                    End If

                    isAdded = True
                    'the case clinic existed in table 
                    threshold.FFLAId = clinic.FFLocalAgencyID
                    Exit For
                End If
            Next

            ' Adds an agency row only when the user has a clinic in that LA. Once one clinic of
            ' the LA adds it, later clinics of the same LA find it in the loop above, so only one
            ' is added.
            If Not isAdded AndAlso _userClinicList.ContainsValue(clinic.LA_ID) Then
                Dim thresholdItem As New cFIStockLocalThreshold(clinic.LA_ID, Guid.Empty)
                thresholdItem.FFLAId = clinic.FFLocalAgencyID
                _LAClinicFIStock.cFIStockLocalThresholdList.Add(thresholdItem)
            End If

            ' A clinic-level row exists only for clinics whose nullable InventoryPointIn is True.
            ' Nothing and False both skip this block.
            If clinic.InventoryPointIn IsNot Nothing Then
                If clinic.InventoryPointIn Then
                    isAdded = False
                    For Each thresholdItem As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList

                        If clinic.LA_ID = thresholdItem.LA_ID AndAlso clinic.ID = thresholdItem.Cln_ID.Value Then
                            isAdded = True
                            thresholdItem.FFLAId = clinic.FFLocalAgencyID
                            thresholdItem.FFClinicId = clinic.FFClinicID
                            Exit For
                        End If
                    Next

                    ' Example: the user owns clinic C, which is an inventory point of LA X, and no
                    ' row exists yet. A row (X, C) is then added with both FF IDs set.
                    If Not isAdded AndAlso _userClinicList.ContainsKey(clinic.ID) Then
                        Dim thresholdItem As New cFIStockLocalThreshold(clinic.LA_ID, clinic.ID)
                        thresholdItem.FFClinicId = clinic.FFClinicID
                        thresholdItem.FFLAId = clinic.FFLocalAgencyID
                        _LAClinicFIStock.cFIStockLocalThresholdList.Add(thresholdItem)

                    End If

                End If
            End If

        Next
        ' GetData must run before filtering, because it sets clinicInvPt and ActiveRecord, which
        ' every filter branch tests.
        GetData()


        GetFilteredList()

        ' Sorted after filtering, so the bound list shows in SortLAClinic order.
        _LAClinicFIStock.cFilterThresholdList.SortList("SortLAClinic", ListSortDirection.Ascending)


        View.bindData()

        ' The view opens read-only. EndSave also puts it back to read-only after a completed save.
        View.makeReadOnly(True)

        'show status text, hour glass is changed to default
        RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Ready"))

        System.Windows.Forms.Application.DoEvents()
        View.SetCursor(Cursors.Default)


        ShowSystemMessage()

    End Sub

#End Region

#Region "CreateAdjustment"
    ''' <summary>
    ''' New adjustment for the given threshold, with updatedBy set to the UserID of the staff person
    ''' logged in.
    ''' </summary>
    Public Function createAdjustment(thresholdID As Guid) As cFIStockLocalAdjustment
        Dim newAdjust As New cFIStockLocalAdjustment(thresholdID)

        newAdjust.updatedBy = UserID(_loginService.GetStfpID())


        Return newAdjust
    End Function



#End Region

#Region "Get delete confirmation"
    ''' <summary>
    ''' Formats message 9040 with the display name of the type and returns True only when the user
    ''' answers Yes.
    ''' </summary>
    Public Function GetDeleteConfirmation(ByVal typeDisplayName As String) As Boolean
        Dim errMsgService As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)()
        Dim errMsg As cErrorMessage = errMsgService.GetErrorMessage(9040)
        errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, typeDisplayName)

        Dim result As DialogResult = MessageBox.Show(errMsg.PublicErrorDc, "Delete Confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        Return result.Equals(DialogResult.Yes)
    End Function
#End Region

#Region "GetData"

    ''' <summary>
    ''' Recomputes the display and stock fields of every threshold in the dataset. The cache
    ''' service's UpdateAgencyClinic is called first, before the agency and clinic lookups below.
    ''' </summary>
    Private Sub GetData()
        Dim cacheSvc As ICacheConfigService

        cacheSvc = WorkItem.Services.Get(Of ICacheConfigService)(True)
        cacheSvc.UpdateAgencyClinic()

        For Each thresholdItem As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
            Dim la As cLocalAgency
            _clinic = New cClinicList

            Dim boxesOrdered As Integer = 0
            Dim boxesReceived As Integer = 0
            Dim receiveQty As Integer = 0
            _receivedQty = 0

            ' Rows whose agency is not found are left as they are, with no inventory, warning or
            ' filtered adjustments computed.
            la = _laService.GetLocalAgency(thresholdItem.LA_ID)

            If la IsNot Nothing Then

                ' Agency rows are active when the agency status is "A". Clinic rows below
                ' overwrite this from the clinic's status end date.
                thresholdItem.LAClinicName = la.LocalAgency_FFID_Name
                thresholdItem.FFLAId = la.FFLocalAgencyID
                thresholdItem.ActiveRecord = (la.Status = "A")

                If (Not thresholdItem.Cln_ID Is Nothing AndAlso thresholdItem.Cln_ID <> Guid.Empty) Then

                    _clinic = _laService.GetClinic(thresholdItem.Cln_ID)
                    If _clinic IsNot Nothing Then
                        ' Clinic rows show the agency name, then " / ", then the FF clinic ID and
                        ' clinic name, and take the clinic's inventory-point flag.
                        thresholdItem.LAClinicName = thresholdItem.LAClinicName & " / " & _clinic.FFClinicID & " " & _clinic.Name
                        thresholdItem.clinicInvPt = _clinic.InventoryPointIn
                        thresholdItem.FFClinicId = _clinic.FFClinicID

                        ' A clinic row becomes inactive once its status end date, in local time,
                        ' is now or earlier. No end date means active.
                        thresholdItem.ActiveRecord = If(_clinic.StatusEndDt IsNot Nothing AndAlso _clinic.StatusEndDt.Value.ToLocalTime <= Date.Now, False, True)


                    End If
                End If

                ' Scans every shipment of every receipt for an exact LA and clinic match with this
                ' row. Each matching shipment contributes its boxes times the quantity per box of
                ' its receipt.
                For Each stockReceipt As cFIStockStateReceipt In _LAClinicFIStock.cFIStockStateReceiptList
                    For Each stockShipment As cFIStockStateShipment In stockReceipt.cFIStockStateShipmentList
                        If stockShipment.LA_ID = thresholdItem.LA_ID AndAlso stockShipment.Cln_ID.Value = thresholdItem.Cln_ID.Value Then
                            boxesReceived = 0
                            'Sum if there are more than one shipment with the same LA_ID, Cln_ID
                            If stockShipment.BoxesReceivedNr IsNot Nothing Then
                                boxesReceived = stockShipment.BoxesReceivedNr
                            End If
                            ' Units, not boxes. For example, 3 boxes received at 500 per box gives
                            ' 1500.
                            receiveQty = boxesReceived * stockReceipt.QuantityPerBoxNr

                            'For calculating current Inventory
                            If (stockShipment.ReceivedDt IsNot Nothing _
                                AndAlso stockShipment.VerifyStfpID IsNot Nothing _
                                AndAlso stockShipment.VerifyStfpID <> Guid.Empty) Then
                                ' boxesOrdered gathers units from shipments that have both a
                                ' received date and a verifying staff ID. This sum becomes the
                                ' starting current inventory.
                                boxesOrdered += receiveQty
                            End If
                            'For calculating Inv Months
                            If stockShipment.ShippedDt.ToLocalTime >= Me.RequiredRecdDt Then

                                ' Counts received units shipped within the last twelve months,
                                ' whether or not the shipment was verified.
                                _receivedQty += boxesReceived * stockReceipt.QuantityPerBoxNr
                            End If

                            thresholdItem.recdQuantity = _receivedQty
                        End If
                    Next
                Next

                ' Starting inventory comes from verified receipts. Clearing the filtered
                ' adjustments keeps a rerun after Save from listing the same adjustments twice.
                thresholdItem.currentInv = boxesOrdered
                If thresholdItem.cFilteredAdjustmentList.Count > 0 Then
                    thresholdItem.cFilteredAdjustmentList.Clear()
                End If
                ' Shipments-plus-adjustments base, before issued FIs and wastage.
                ' AddClnInventoryToLA builds agency totals from it.
                thresholdItem.TotalShipmentsAndAdj = boxesOrdered
                GetCurrentInventory(thresholdItem)

                If (_receivedQty <> 0) Then
                    ' Months of stock equals inventory times 12 over twelve months of receipts.
                    ' For example, 3000 on hand and 12000 received gives 3 months.
                    thresholdItem.invMonths = (thresholdItem.currentInv * 12) / thresholdItem.recdQuantity
                End If

            End If

        Next
    End Sub

#End Region

#Region "Get Current Inventory"
    ''' <summary>
    ''' Finishes the current inventory of one row by adding adjustments and subtracting issued FIs
    ''' plus wastage. It then sets the row's warning.
    ''' </summary>
    Private Sub GetCurrentInventory(ByVal thresholdItem As cFIStockLocalThreshold)

        Dim adjustment As Integer = 0
        Dim clinicFI As Integer = 0
        Dim totalWastage As Integer = 0

        ' If displaying local agency summary row, add both LA inventories and Clinic inventories which are inventory point out to it
        If thresholdItem.Cln_ID Is Nothing OrElse thresholdItem.Cln_ID = Guid.Empty Then
            Dim clnList As ClientList(Of cClinicList) = _laService.GetClinicsByLA_ID(thresholdItem.LA_ID)
            Dim clnCount As Integer = clnList.Count

            For Each lClinic As cClinicList In clnList
                If lClinic.InventoryPointIn IsNot Nothing AndAlso lClinic.InventoryPointIn Then
                    Continue For

                End If
                clinicFI += Me.TotalFI(lClinic.ID)
                ' clnCount drops once for each clinic that is not an inventory point.
                clnCount -= 1
            Next

            ' True when at least one clinic is not an inventory point. For example, 3 clinics with
            ' 1 inventory point gives 3 > 1, so True. With all 3 as inventory points it is False
            ' and the filters hide the row.
            thresholdItem.clinicInvPt = clnList.Count > clnCount

        Else
            clinicFI = Me.TotalFI(thresholdItem.Cln_ID)

        End If

        ' Every adjustment counts toward inventory, but only those dated on or after requiredDate
        ' are listed in the filtered adjustments.
        For Each adjust As cFIStockLocalAdjustment In thresholdItem.cFIStockLocalAdjustmentList
            adjustment += adjust.AdjustmentQty
            adjust.updatedBy = UserID(adjust.ModifyStfpID)

            ' If adjustment date is with required date Then add adjustment into the filtered adjustment list 
            ' else retains current inventory

            If adjust.AdjustmentDt >= Me.requiredDate Then
                thresholdItem.cFilteredAdjustmentList.Add(adjust)
            End If
        Next

        ' Issued FIs plus wastage, rounded to an integer by CInt. For example, 200 issued with
        ' factor 0.05 gives 210.
        totalWastage = CInt(clinicFI + (clinicFI * Me.WastageFactor))
        ' Example: 1500 received plus 20 adjusted, minus 210, gives 1310.
        thresholdItem.currentInv += adjustment - totalWastage

        ' increment total shipments plus adjustments by any adjustments found for this threshold.
        thresholdItem.TotalShipmentsAndAdj += adjustment

        ' Runs after currentInv is final, because the warning compares it with the replenishment
        ' quantity.
        GetWarning(thresholdItem)

    End Sub

    ''' <summary>
    ''' Rolls each clinic row's current inventory into its agency row when the clinic is not an
    ''' inventory point. Within this class it is called only from Save, after GetData.
    ''' </summary>
    Private Sub AddClnInventoryToLA()
        Dim laCurInvList As New Dictionary(Of Guid, Integer)
        For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
            Dim laThreshold As cFIStockLocalThreshold = Nothing

            If threshold.Cln_ID.Value <> Guid.Empty Then

                _clinic = _laService.GetClinic(threshold.Cln_ID)

                If _clinic.InventoryPointIn Then
                    Continue For
                End If

                ' The query matches the agency row of the clinic's LA, the one with an empty
                ' clinic ID. laThreshold stays Nothing unless the lookup sets it, and then this
                ' clinic is skipped.
                Dim thresholdQuery As New Hashtable
                thresholdQuery.Add("LA_ID", _clinic.LA_ID)
                thresholdQuery.Add("Cln_ID", Guid.Empty)
                _LAClinicFIStock.cFIStockLocalThresholdList.FindFirstInTheList(thresholdQuery, laThreshold)

                If laThreshold IsNot Nothing Then
                    If laCurInvList.ContainsKey(_clinic.LA_ID) Then
                        laCurInvList(_clinic.LA_ID) += threshold.currentInv
                    Else
                        laCurInvList.Add(_clinic.LA_ID, threshold.currentInv)
                    End If


                    ' The agency total is rebuilt each time from its base plus all clinic
                    ' inventories summed so far. For example, a base of 5000 with clinics at 300
                    ' and -200 ends at 5100.
                    laThreshold.currentInv = laThreshold.TotalShipmentsAndAdj + laCurInvList(_clinic.LA_ID)
                    ' The clinic's received quantity is added as well, so the agency's months of
                    ' stock reflect the combined receipts.
                    laThreshold.recdQuantity += threshold.recdQuantity
                    If (laThreshold.recdQuantity <> 0) Then
                        laThreshold.invMonths = (laThreshold.currentInv * 12) / laThreshold.recdQuantity
                    End If


                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the filtered list from scratch. The view level is chosen first, and the update
    ''' level only matters when the view level is State. Every row added must be an inventory-point
    ''' row and active.
    ''' </summary>
    Private Sub GetFilteredList(ByVal updateLevel As Level)

        Dim viewName As String = "LA/Clinic FI Stock Inventory - Summary"
        Dim viewLevel As Level = GetViewLevelAccess(viewName)

        If Data.cFilterThresholdList.Count > 0 Then
            Data.cFilterThresholdList.Clear()
        End If
        Select Case viewLevel
            Case Level.State

                Select Case updateLevel
                    ' With update level State, no row is added, so the filtered list stays empty.
                    Case Level.State
                    Case Level.LA
                        ' Only the clinic row matching the clinic in the user's application
                        ' setting is shown.
                        Dim myClinic As Guid = _loginService.GetUserApplicationSetting.ClinicID

                        For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
                            If threshold.Cln_ID IsNot Nothing AndAlso threshold.Cln_ID <> Guid.Empty AndAlso threshold.clinicInvPt AndAlso threshold.ActiveRecord Then
                                If threshold.Cln_ID = myClinic Then
                                    Data.cFilterThresholdList.Add(threshold)
                                End If
                            End If
                        Next

                    Case Level.Clinic
                        ' Shows rows of the agency in the user's setting. Clinic rows appear only
                        ' if the clinic is one of the user's, while the agency row always appears.
                        Dim laId As Guid = _loginService.GetUserApplicationSetting.LAID

                        For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
                            If threshold.LA_ID = laId AndAlso threshold.clinicInvPt AndAlso threshold.ActiveRecord Then
                                If threshold.Cln_ID IsNot Nothing AndAlso threshold.Cln_ID <> Guid.Empty Then
                                    If _userClinicList.ContainsKey(threshold.Cln_ID) Then
                                        Data.cFilterThresholdList.Add(threshold)
                                    Else
                                        Continue For
                                    End If
                                Else

                                    Data.cFilterThresholdList.Add(threshold)
                                End If

                            End If
                        Next

                    ' Shows clinic rows for the user's own clinics and agency rows for agencies
                    ' where the user has a clinic.
                    Case Level.Unit
                        'Get all items in local threshold item list from server
                        For Each localThreshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
                            If localThreshold.clinicInvPt AndAlso localThreshold.ActiveRecord Then
                                Dim isUserClinic As Boolean = True
                                ' The empty branch keeps isUserClinic True for rows that carry a
                                ' clinic ID. Agency rows fall to the ContainsValue test.
                                If localThreshold.Cln_ID IsNot Nothing AndAlso localThreshold.Cln_ID <> Guid.Empty Then

                                Else
                                    isUserClinic = False
                                End If
                                If isUserClinic Then
                                    'If the Clinic is one of the user's clinics
                                    If _userClinicList.ContainsKey(localThreshold.Cln_ID) Then
                                        Data.cFilterThresholdList.Add(localThreshold)
                                    End If

                                ElseIf _userClinicList.ContainsValue(localThreshold.LA_ID) Then
                                    ' If the LA is the user's LA
                                    Data.cFilterThresholdList.Add(localThreshold)
                                End If
                            End If

                        Next
                End Select


            ' Every qualifying row of the agency in the user's application setting.
            Case Level.LA
                Dim laId As Guid = _loginService.GetUserApplicationSetting.LAID

                For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
                    If threshold.clinicInvPt AndAlso threshold.LA_ID = laId AndAlso threshold.ActiveRecord Then
                        Data.cFilterThresholdList.Add(threshold)
                    End If
                Next

            ' Every qualifying row of any agency in which the user has a clinic.
            Case Level.Clinic

                For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
                    If threshold.clinicInvPt AndAlso threshold.ActiveRecord AndAlso _userClinicList.ContainsValue(threshold.LA_ID) Then
                        Data.cFilterThresholdList.Add(threshold)
                    End If

                Next
            ' Every qualifying row, whatever its agency or clinic.
            Case Level.Unit

                For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFIStockLocalThresholdList
                    If threshold.clinicInvPt AndAlso threshold.ActiveRecord Then
                        Data.cFilterThresholdList.Add(threshold)
                    End If

                Next
        End Select
        ' Runs on the rows just filtered, so it sees the filtered adjustments GetData built.
        FindModDateandUser()
    End Sub

    ''' <summary>
    ''' Looks up the update level of the summary view and filters with it.
    ''' </summary>
    Private Sub GetFilteredList()
        Dim viewName As String = "LA/Clinic FI Stock Inventory - Summary"
        Dim updateLevel As Level = GetUpdateLevel(viewName)
        GetFilteredList(updateLevel)
    End Sub

    ' This method finds the most recent modified date and modified user of the 
    ' FI stock threshold and its associated adjustments.
    ' This is used to set the modified date and user of the entity for display purposes
    ' as required by EA0088

    Private Sub FindModDateandUser()
        ' For each filtered row, takes the latest modification among the row and its filtered
        ' adjustments. On a tie the row's own user and date are kept. For example, an adjustment
        ' changed after the threshold supplies both the user and the date string shown.
        If Data.cFilterThresholdList.Count > 0 Then
            For Each fiThreshold As cFIStockLocalThreshold In Data.cFilterThresholdList
                Dim modUser As String = fiThreshold.ModifiedUserName
                Dim modDate As Date = fiThreshold.LocalModifiedDt
                Dim modDateStr As String = fiThreshold.LocalModifiedDate

                For Each adjustment As cFIStockLocalAdjustment In fiThreshold.cFilteredAdjustmentList
                    If (adjustment.LocalModifiedDt > modDate) Then
                        modDate = adjustment.LocalModifiedDt
                        modUser = adjustment.ModifiedUserName
                        modDateStr = adjustment.LocalModifiedDate
                    End If
                Next
                fiThreshold.ModifiedUser = modUser
                fiThreshold.ModifiedDt = modDateStr
            Next
        End If
    End Sub
#End Region

#Region "Validate"

    ''' <summary>
    ''' Validates the threshold and each of its filtered adjustments with Enterprise Library
    ''' validation. Each result is turned into a formatted error message. Returns True only when no
    ''' message was produced.
    ''' </summary>
    Public Function Validate(ByVal item As cFIStockLocalThreshold) As Boolean
        Dim errMsgCol As ClientList(Of cErrorMessage)
        Dim errMsg As cErrorMessage
        Dim errMsgSvc As IErrorMessageService

        ' Each result must be a WICValidationResult whose Message holds a numeric error message
        ' number, with Parameters to fill the message text.
        Dim results As ValidationResults = Validation.Validate(Of cFIStockLocalThreshold)(item)

        _isValid = True

        errMsgSvc = WorkItem.Services.Get(Of IErrorMessageService)(True)
        errMsgCol = New ClientList(Of cErrorMessage)
        ' A fresh builder on each call, so only the most recent validation decides whether Save
        ' and CheckAndSave can go ahead.
        _strErrorMsg = New StringBuilder()

        For Each result As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResult In results
            Dim valResult As WICValidationResult = CType(result, WICValidationResult)
            errMsg = errMsgSvc.GetErrorMessage(Convert.ToInt32(valResult.Message))
            errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, valResult.Parameters)
            _strErrorMsg.AppendLine(errMsg.PublicErrorDc)
            errMsgCol.Add(errMsg)
        Next

        For Each adjItem As cFIStockLocalAdjustment In item.cFilteredAdjustmentList
            results = Validation.Validate(Of cFIStockLocalAdjustment)(adjItem)

            For Each result As Microsoft.Practices.EnterpriseLibrary.Validation.ValidationResult In results
                Dim valResult As WICValidationResult = CType(result, WICValidationResult)
                errMsg = errMsgSvc.GetErrorMessage(Convert.ToInt32(valResult.Message))
                errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, valResult.Parameters)
                _strErrorMsg.AppendLine(errMsg.PublicErrorDc)
                errMsgCol.Add(errMsg)
                _isValid = False
            Next

        Next

        ' Published even when empty, which clears messages from an earlier validation.
        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgCol))

        Return errMsgCol.Count = 0
    End Function

#End Region

#Region "Get warning"

    ''' <summary>
    ''' Sets or clears the low-stock warning on a row, but only when the user can edit that agency
    ''' or clinic. Without edit rights the row's warning fields are left untouched.
    ''' </summary>
    Public Sub GetWarning(ByVal item As cFIStockLocalThreshold)
        Dim errMsgSvc As IErrorMessageService
        Dim errMsg As cErrorMessage
        Dim faFacilityId As String

        errMsgSvc = WorkItem.Services.Get(Of IErrorMessageService)(True)
        errMsg = errMsgSvc.GetErrorMessage(40005)
        Dim laSecurity As IUnitAccess = Nothing

        ' The facility label is the FF agency ID, with " - " and the FF clinic ID appended for
        ' rows whose FF clinic ID is positive. Those rows are checked at clinic level, the rest at
        ' agency level.
        faFacilityId = item.FFLAId.ToString

        If item.FFClinicId > 0 Then
            faFacilityId = faFacilityId & " - " & item.FFClinicId.ToString
            laSecurity = GetUnitPermission("LA/Clinic FI Stock Inventory - Summary", item.LA_ID, item.Cln_ID)
        Else
            laSecurity = GetUnitPermission("LA/Clinic FI Stock Inventory - Summary", item.LA_ID, Nothing)
        End If

        If laSecurity IsNot Nothing AndAlso laSecurity.CanEdit Then
            errMsg.PublicErrorDc = String.Format(errMsg.PublicErrorDc, "Boxes of FI stock", " for " & faFacilityId)

            ' The warning is set first and then cleared if stock suffices.
            item.WarningMsg = "Warning: " & errMsg.PublicErrorDc
            item.AlertIn = True


            ' A pending order counts toward stock. For example, an inventory of 400 with an order
            ' of 200 against a replenishment quantity of 500 gives 600, which clears the warning.
            ' Without an order, 400 alone keeps it.
            If True = (item.OrderQty IsNot Nothing) Then
                If item.currentInv + item.OrderQty >= item.ReplenishmentQty Then
                    item.WarningMsg = Nothing

                    item.AlertIn = False
                End If
            Else
                If item.currentInv >= item.ReplenishmentQty Then
                    item.WarningMsg = Nothing

                    item.AlertIn = False
                End If
            End If

        End If

    End Sub
#End Region

#Region "Override the Save Method"
    ' Override the Save method defined in Presenter class.
    Protected Overrides Function Save() As Boolean
        View.setFocus()

        Dim result As Boolean = True
        ' Remembered before saving so the same row can be selected again after the refresh.
        Dim thresholdItem As cFIStockLocalThreshold = View.CurrentThreshold

        ' Saving goes ahead only when the last Validate or ClearErrorMessages left no text.
        ' Otherwise the stored messages are shown and False is returned.
        If (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0) Then

            Dim fflocal As cLocalAgency = Nothing

            ' Persist any data items that have been added/edited/deleted.
            If (_LAClinicFIStock.CheckIfSaveNeeded()) Then

                ' show hour glass when saving data, change back to default when done.
                RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Saving LA/Clinic FI Stock Inventory Summary ..."))
                System.Windows.Forms.Application.DoEvents()

                View.SetCursor(Cursors.WaitCursor)
                _LAClinicFIStock.RemoveUnchanged()

                Dim dataSet As TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity = _operationService.SaveLAClinicFIStock(_translator.Translate(Of TALMEBEX.Services.Operations.BusinessObjects.LAClinicFIStockDatasetEntity)(_LAClinicFIStock))
                ' The reply replaces the dataset, so names, inventories, filters and warnings are
                ' all recomputed below.
                _LAClinicFIStock = _translator.Translate(Of cLAClinicFIStockDatasetEntity)(dataSet)

                ' Refills the user's clinic map if it is empty, because the filters depend on it.
                If _userClinicList.Count = 0 Then
                    _userClinicList = New Dictionary(Of Guid, Guid)


                    Dim myClns As ClientList(Of cClinicList) = CType(_laService.GetMyClinics(False, True), ClientList(Of cClinicList))

                    For Each myCln As cClinicList In myClns
                        _userClinicList.Add(myCln.ID, myCln.LA_ID)
                    Next
                End If


                GetData()
                ' Must follow GetData, because it reads the current inventory GetData sets on
                ' clinic rows and rewrites the agency rows.
                AddClnInventoryToLA()

                GetFilteredList()

                ' FF IDs and warnings are refreshed for the filtered rows. GetWarning runs again
                ' because AddClnInventoryToLA changed agency inventories.
                For Each threshold As cFIStockLocalThreshold In _LAClinicFIStock.cFilterThresholdList
                    fflocal = _laService.GetLocalAgency(threshold.LA_ID)

                    If fflocal IsNot Nothing Then
                        threshold.FFLAId = fflocal.FFLocalAgencyID

                        If threshold.Cln_ID IsNot Nothing AndAlso threshold.Cln_ID <> Guid.Empty Then
                            threshold.FFClinicId = _laService.GetClinic(threshold.LA_ID, threshold.Cln_ID).FFClinicID
                        End If

                        GetWarning(threshold)
                    End If

                Next
                _LAClinicFIStock.cFilterThresholdList.SortList("SortLAClinic", ListSortDirection.Ascending)

            End If

            ' Passing the ID lets the view reselect the row that was current before the save.
            If thresholdItem IsNot Nothing Then
                View.refreshData(thresholdItem.ID)
            Else
                View.refreshData()
            End If

            result = True

            RaiseEvent ShowStatusMessage(Me, New EventArgs(Of String)("Ready"))
            System.Windows.Forms.Application.DoEvents()

            View.SetCursor(Cursors.Default)


            ' Show errors that prevent saving entity.
        Else
            MessageBox.Show(_strErrorMsg.ToString(), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            result = False

        End If

        Return result
    End Function

    ''' <summary>
    ''' After a completed save the view returns to read-only before the base class finishes.
    ''' </summary>
    Protected Overrides Sub EndSave(ByVal isDone As Boolean)
        If (isDone) Then
            ' Read only.
            View.makeReadOnly(True)
        End If
        MyBase.EndSave(isDone)
    End Sub
#End Region

#Region "Check And Save when close View"

    ''' <summary>
    ''' Runs on close. The result tells the caller whether closing may go ahead.
    ''' </summary>
    Protected Function CheckAndSave() As Boolean
        View.setFocus()

        Dim result As Boolean = True
        Dim needToSave As Boolean = False
        needToSave = Me.Data.CheckIfSaveNeeded()

        ' When the close is not from selecting the "LA/Clinic FI" node, the cached dataset is
        ' dropped. If changes are pending, message 9041 asks Yes, No or Cancel.
        If Not _laClinicFISelected Then
            WorkItem.State.Remove("LAClinicFIDatasetEntity")
            If (needToSave) Then
                Dim errMsgSvc As IErrorMessageService = WorkItem.Services.Get(Of IErrorMessageService)(True)
                Dim errMsg As cErrorMessage = errMsgSvc.GetErrorMessage(9041)
                Dim results As DialogResult = MessageBox.Show(errMsg.PublicErrorDc, "Save Confirmation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                Select Case results
                    Case DialogResult.Yes
                        ' Closing goes ahead only if Save returns True, meaning no validation text
                        ' blocked it.
                        result = Me.Save()
                    Case DialogResult.No
                        ' No discards the edits. Clearing the messages also empties the validation
                        ' text.
                        Me.ClearErrorMessages()

                        result = True
                    Case DialogResult.Cancel
                        ' Cancel returns False at once and keeps the view open.
                        Return False
                End Select
            Else
                result = True
            End If

        Else

            ' When the node was selected, the dataset is sorted and cached for OnViewReady to
            ' reuse, unless validation text blocks it. In that case the text is shown and False is
            ' returned.
            If (_strErrorMsg Is Nothing OrElse _strErrorMsg.Length <= 0) Then
                _LAClinicFIStock.cFIStockLocalThresholdList.SortList("SortLAClinic", ListSortDirection.Ascending)


                WorkItem.State("LAClinicFIDatasetEntity") = _LAClinicFIStock

            Else

                MessageBox.Show(_strErrorMsg.ToString(), "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

                result = False
            End If

        End If
        ' Reset so the next close is treated as leaving, unless the node event fires again.
        _laClinicFISelected = False

        Return result
    End Function
#End Region

#Region "Clear Error Messages"
    ' Clear Error Messages
    Public Sub ClearErrorMessages()
        ' Publishing an empty list clears the displayed messages, and emptying the builder lets
        ' Save and CheckAndSave go ahead.
        Dim errMsgCol As New ClientList(Of cErrorMessage)

        If (_strErrorMsg IsNot Nothing) Then
            _strErrorMsg.Length = 0
        End If

        RaiseEvent SendMessages(Me, New EventArgs(Of ClientList(Of cErrorMessage))(errMsgCol))
    End Sub
#End Region

#Region "Close View"
    ' Close views
    Public Sub OnCloseView()

        ' Close view.
        MyBase.CloseView()

        ' Remove the Save button from the screen.
        RemoveSaveTask()

        ' Remove system message.
        RemoveSystemMessage()

        ' Dispose the view.
        If TypeOf View Is System.IDisposable Then
            ' The view is disposed only if it implements IDisposable, and then the presenter is
            ' disposed.
            DirectCast(View, System.IDisposable).Dispose()
        End If

        ' Dispose the presenter.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Writes the CheckAndSave result into e.Data so the publisher learns whether the view closed.
    ''' The view is torn down only on True.
    ''' </summary>
    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))

        e.Data = Me.CheckAndSave
        If e.Data Then
            OnCloseView()
        End If
    End Sub
#End Region

#Region "subscription for  Close event raised by framework"
    ''' <summary>
    ''' Both close topics, this framework one and the menu one below, go through CloseMyView, so
    ''' they share the same save prompt and caching rules.
    ''' </summary>
    <EventSubscription("CloseYourView", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnCloseMyView(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub
#End Region

#Region "subscription for  Close event from menu"
    <EventSubscription("Close", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnClose(ByVal sender As Object, ByVal e As EventArgs(Of Boolean))
        CloseMyView(e)
    End Sub
#End Region

#End Region

End Class
