Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Shell
Imports Xunit
Imports Svc = TALMEBEX.Services.Operations.BusinessObjects

''' <summary>
''' The rules the jobs rest on: the Summary's figures, the rows each access level lists, the
''' shipment filters, who may verify, the dataset's save bookkeeping and the validation rules.
''' </summary>
Public Class RuleTests

    ''' <summary>
    ''' The Summary screen as this user sees it; each call signs in afresh, so the tests compare
    ''' access levels by calling it once per user.
    ''' </summary>
    Private Shared Function SummaryOf(ByVal user As String) As OPStockInventorySummary
        Dim shell = Ui.OpenShell(user)
        Ui.Choose(shell, "Summary")
        Return Ui.Screen(Of OPStockInventorySummary)(shell)
    End Function

    ''' <summary>
    ''' The Shipment Receiving screen as this user sees it, opened the same way as the Summary.
    ''' </summary>
    Private Shared Function ShipmentsOf(ByVal user As String) As OPLAClinicFISIShipmentReceiving
        Dim shell = Ui.OpenShell(user)
        Ui.Choose(shell, "Shipment Receiving")
        Return Ui.Screen(Of OPLAClinicFISIShipmentReceiving)(shell)
    End Function

    ''' <summary>
    ''' Row names in the order the binding source lists them, so the comparisons below also check
    ''' the order.
    ''' </summary>
    Private Shared Function Names(ByVal view As OPStockInventorySummary) As String()
        Return view.bsThreshold.Cast(Of cFIStockLocalThreshold)().Select(Function(r) r.LAClinicName).ToArray()
    End Function

    ''' <summary>
    ''' A Guid's default text has 36 characters, so Substring(35) keeps only the last hex digit; for
    ''' example, an ID ending in 5 becomes "5". This only tells shipments apart while their IDs
    ''' differ in the last digit.
    ''' </summary>
    Private Shared Function Numbers(ByVal shipments As IEnumerable(Of cFIStockStateShipment)) As String()
        Return shipments.Select(Function(s) s.ID.ToString().Substring(35)).ToArray()
    End Function

    ''' <summary>
    ''' The first two Summary rows of the state user carry fixed figures, and the second row warns.
    ''' Setting OrderQty to 100 clears the warning, and setting it back to Nothing restores it, so
    ''' GetWarning recomputes from OrderQty on each call.
    ''' </summary>
    <Fact>
    Public Sub SummaryFiguresAndTheWarning()
        Ui.Run(Sub()
                   Dim view = SummaryOf("state")
                   Dim rows = view.bsThreshold.Cast(Of cFIStockLocalThreshold)().ToList()
                   Dim presenter = Ui.PresenterOf(Of LAClinicFIStockSummaryPresenter)(view)
                   Assert.Equal({385, 500, 715, 650}, {rows(0).currentInv, rows(0).recdQuantity, rows(1).currentInv, rows(1).recdQuantity})
                   Assert.Equal({"9.2", "13.2"}, {rows(0).InvMonthValue, rows(1).InvMonthValue})
                   ' Both rows list one filtered adjustment: the second row has a count of 1, and
                   ' the first row's count minus 1 is 0.
                   Assert.Equal({1, 0}, {rows(1).cFilteredAdjustmentList.Count, rows(0).cFilteredAdjustmentList.Count - 1})
                   Assert.Equal("Warning: Boxes of FI stock low for 12 - 3.", rows(1).WarningMsg)
                   Assert.Null(rows(0).WarningMsg)
                   rows(1).OrderQty = 100
                   presenter.GetWarning(rows(1))
                   Assert.Null(rows(1).WarningMsg)
                   rows(1).OrderQty = Nothing
                   presenter.GetWarning(rows(1))
                   Assert.NotNull(rows(1).WarningMsg)
                   view.FindForm().Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub TheSummaryListsTheRowsOfEachLevel()
        ' Each user sees only the rows of its own level. The la and receiver users see Edit
        ' disabled, and the verifier user sees all three 12 North rows.
        Ui.Run(Sub()
                   Assert.Equal({"12 North / 3 East"}, Names(SummaryOf("clinic")))
                   Dim la = SummaryOf("la")
                   Assert.Equal({"15 South / 2 River"}, Names(la))
                   Assert.False(Ui.NavigatorButton(la, "Edit").Enabled)
                   Dim receiver = SummaryOf("receiver")
                   Assert.Equal({"12 North", "12 North / 3 East"}, Names(receiver))
                   Assert.False(Ui.NavigatorButton(receiver, "Edit").Enabled)
                   Assert.Equal({"12 North", "12 North / 3 East", "12 North / 7 Hill"}, Names(SummaryOf("verifier")))
               End Sub)
    End Sub

    <Fact>
    Public Sub ShipmentReceivingListsTheShipmentsOfEachLevelAndFilter()
        Ui.Run(Sub()
                   ' The expected shipment numbers of the first receipt for each user, before any
                   ' filter. The state user sees six shipments, and no user sees shipment 1.
                   Dim expected As New Dictionary(Of String, String()) From {
                       {"state", {"2", "3", "4", "5", "6", "7"}}, {"clinic", {"3", "4", "5"}}, {"la", {"6", "7"}},
                       {"receiver", {"3", "4", "5"}}, {"verifier", {"2", "3", "4", "5"}}}
                   For Each user As String In expected.Keys
                       Dim view = ShipmentsOf(user)
                       Dim presenter = Ui.PresenterOf(Of LAClinicFIStockInvShipmentPresenter)(view)
                       Assert.Equal(expected(user), Numbers(presenter.Data.cFIStockStateReceiptList(0).cFilteredShipmentList))
                   Next
                   Dim state = ShipmentsOf("state")
                   ' With the received-but-not-verified filter on, the state user's binding source
                   ' keeps shipment 4 alone.
                   state.rdoReceivedNotVerified.PerformClick()
                   Assert.Equal({"4"}, Numbers(state.bsStockShipment.Cast(Of cFIStockStateShipment)()))
               End Sub)
    End Sub

    <Fact>
    Public Sub VerifyIsOfferedOnlyToAnotherUserWhoMayEdit()
        Ui.Run(Sub()
                   ' Of these three users, only clinic finds Verify enabled once the same filter
                   ' is on.
                   For Each user As String In {"receiver", "clinic", "la"}
                       Dim view = ShipmentsOf(user)
                       view.rdoReceivedNotVerified.PerformClick()
                       Assert.Equal(user = "clinic", view.btnVerify.Enabled)
                   Next
               End Sub)
    End Sub

    ''' <summary>
    ''' Reads the test data file as the state user. The translator and service are handed back so
    ''' the caller can translate its changes back and save them through the same pair.
    ''' </summary>
    Private Shared Function Load(ByRef translator As IEntityTranslatorService, ByRef service As IOperationProxyService) As cLAClinicFIStockDatasetEntity
        Dim workItem = ShellSetup.CreateRootWorkItem("state", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData.xml"))
        translator = workItem.Services.Get(Of IEntityTranslatorService)()
        service = workItem.Services.Get(Of IOperationProxyService)()
        Return translator.Translate(Of cLAClinicFIStockDatasetEntity)(service.GetLAClinicFIStock())
    End Function

    ''' <summary>
    ''' A fresh load needs no save. Moving an adjustment to the deleted list makes a save needed.
    ''' </summary>
    <Fact>
    Public Sub OnlyNewChangedAndDeletedRowsAreSavedAndTheRestStays()
        Dim translator As IEntityTranslatorService = Nothing
        Dim service As IOperationProxyService = Nothing
        Dim data = Load(translator, service)
        Assert.False(data.CheckIfSaveNeeded())
        Dim east = data.cFIStockLocalThresholdList(1)
        east.cFIStockLocalAdjustmentDeletedList.Add(east.cFIStockLocalAdjustmentList(0))
        east.cFIStockLocalAdjustmentList.RemoveAt(0)
        Assert.True(data.CheckIfSaveNeeded())
        data.cFIStockStateReceiptList(0).cFIStockStateShipmentList(4).BoxesReceivedNr = 4
        data.cFIStockLocalThresholdList(3).cFIStockLocalAdjustmentList.Add(New cFIStockLocalAdjustment(data.cFIStockLocalThresholdList(3).ID) With {.AdjustmentDt = Date.Today, .AdjustmentQty = 3})
        ' RemoveUnchanged keeps shipment 5, whose box count changed. It also keeps two thresholds:
        ' the east threshold, which has a deletion, and the former fourth threshold, which has a
        ' new adjustment and now sits second. East's live adjustment list is empty, and the
        ' deletion stays in its deleted list.
        data.RemoveUnchanged()
        Assert.Equal({"5"}, Numbers(data.cFIStockStateReceiptList(0).cFIStockStateShipmentList))
        Assert.Equal({east.ID, data.cFIStockLocalThresholdList(1).ID}, data.cFIStockLocalThresholdList.Select(Function(t) t.ID))
        Assert.Empty(east.cFIStockLocalAdjustmentList)
        Dim saved = translator.Translate(Of cLAClinicFIStockDatasetEntity)(service.SaveLAClinicFIStock(translator.Translate(Of Svc.LAClinicFIStockDatasetEntity)(data)))
        ' Although only one shipment was sent, the reply holds all seven, with the change applied.
        ' Thresholds 1 and 3 each list one adjustment, and the reply needs no further save.
        Assert.Equal(7, saved.cFIStockStateReceiptList(0).cFIStockStateShipmentList.Count)
        Assert.Equal(4, saved.cFIStockStateReceiptList(0).cFIStockStateShipmentList(4).BoxesReceivedNr)
        Assert.Equal({1, 1}, {saved.cFIStockLocalThresholdList(1).cFIStockLocalAdjustmentList.Count, saved.cFIStockLocalThresholdList(3).cFIStockLocalAdjustmentList.Count})
        Assert.False(saved.CheckIfSaveNeeded())
    End Sub

    ''' <summary>
    ''' The messages of every broken rule, in the order Validation.Validate reports them; here the
    ''' messages are codes.
    ''' </summary>
    Private Shared Function Broken(Of T)(ByVal target As T) As String()
        Return Validation.Validate(target).Select(Function(r) r.Message).ToArray()
    End Function

    <Fact>
    Public Sub ValidationRules()
        ' A new threshold breaks 50001, and setting ReplenishmentQty clears it. An order date
        ' without a quantity then breaks 50002, and a quantity without a date breaks 50003.
        Dim threshold As New cFIStockLocalThreshold(Guid.NewGuid(), Guid.Empty)
        Assert.Equal({"50001"}, Broken(threshold))
        threshold.ReplenishmentQty = 10
        threshold.OrderDt = Date.Today
        Assert.Equal({"50002"}, Broken(threshold))
        threshold.OrderDt = Nothing
        threshold.OrderQty = 5
        Assert.Equal({"50003"}, Broken(threshold))
        Dim adjustment As New cFIStockLocalAdjustment(threshold.ID)
        Assert.Equal({"50004", "50005"}, Broken(adjustment))
        ' A new shipment passes. Setting a box count not received breaks two rules, and both clear
        ' once a received date and a received box count are set.
        Dim shipment As New cFIStockStateShipment()
        Assert.Empty(Broken(shipment))
        shipment.BoxesNotReceivedNr = 1
        Assert.Equal({"50006", "50007"}, Broken(shipment))
        shipment.ReceivedDt = Date.Today
        shipment.BoxesReceivedNr = 4
        Assert.Empty(Broken(shipment))
    End Sub

End Class
