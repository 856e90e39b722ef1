Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.CompositeUI.EventBroker
Imports TALMEBEX.Infrastructure.Interface.Constants
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicFIStockInventory.EntityTranslators

''' <summary>
''' The module's start. The shell builds it through its WorkItem and calls Load, which registers
''' the module's entity translators. The shell then opens a screen by firing the topic named
''' after its view; the screen is built through the same WorkItem, so its presenter gets its
''' services and topics, and both screens share WorkItem.State.
''' </summary>
Public Class LAClinicFIStockInventoryModuleInit
    Inherits ModuleInit

#Region "Fields"
    Private _workItem As WorkItem
    Private _translatorService As IEntityTranslatorService
#End Region

#Region "Service Setter for Injection"
    <ServiceDependency()> _
    Public WriteOnly Property WorkItem() As WorkItem
        Set(ByVal value As WorkItem)
            _workItem = value
        End Set
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property TranslatorService() As IEntityTranslatorService
        Set(ByVal value As IEntityTranslatorService)
            _translatorService = value
        End Set
    End Property
#End Region

#Region "Methods"
    Public Overrides Sub Load()
        _translatorService.RegisterEntityTranslator(New LAClinicFIStockDatasetTranslator())
        _translatorService.RegisterEntityTranslator(New FIStockStateReceiptTranslator())
        _translatorService.RegisterEntityTranslator(New FIStockStateShipmentTranslator())
        _translatorService.RegisterEntityTranslator(New FIStockLocalThresholdTranslator())
        _translatorService.RegisterEntityTranslator(New FIStockLocalAdjustmentTranslator())
    End Sub

    <EventSubscription("LA/Clinic FI Stock Inventory - Summary", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnShowSummary(ByVal sender As Object, ByVal e As System.EventArgs)
        _workItem.Workspaces(WorkspaceNames.MainWorkspace).Show(_workItem.Items.AddNew(Of OPStockInventorySummary)())
    End Sub

    <EventSubscription("LA/Clinic FI Stock Inventory - Shipment Receiving", Thread:=ThreadOption.UserInterface)> _
    Public Sub OnShowShipmentReceiving(ByVal sender As Object, ByVal e As System.EventArgs)
        _workItem.Workspaces(WorkspaceNames.MainWorkspace).Show(_workItem.Items.AddNew(Of OPLAClinicFISIShipmentReceiving)())
    End Sub
#End Region

End Class
