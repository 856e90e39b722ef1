Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Shell
Imports Xunit

''' <summary>
''' The Summary screen's jobs, each through the shell as a user drives it.
''' </summary>
Public Class SummaryJobTests

    ''' <summary>
    ''' ID of the East clinic's threshold row, matched in both the screen's rows and the service's.
    ''' </summary>
    Private Shared ReadOnly EastID As New Guid("30000000-0000-0000-0000-000000000002")

    ''' <summary>
    ''' Threshold rows in the binding source's order, which is the order the navigator steps
    ''' through.
    ''' </summary>
    Private Shared Function Rows(ByVal view As OPStockInventorySummary) As List(Of cFIStockLocalThreshold)
        Return view.bsThreshold.Cast(Of cFIStockLocalThreshold)().ToList()
    End Function

    ''' <summary>Opens the Summary as user, on the East clinic's row in edit mode.</summary>
    Private Shared Function EditEast(ByVal shell As ShellForm) As OPStockInventorySummary
        Ui.Choose(shell, "Summary")
        Dim view = Ui.Screen(Of OPStockInventorySummary)(shell)
        ' Moving the binding source's position selects East before Edit, so edit mode applies to
        ' that row.
        view.bsThreshold.Position = Rows(view).FindIndex(Function(r) r.ID = EastID)
        Ui.Navigate(view, "Edit")
        Return view
    End Function

    ''' <summary>
    ''' Reads East from the operations service, so it reflects only what a save or a leave prompt
    ''' sent.
    ''' </summary>
    Private Shared Function StoredEast() As TALMEBEX.Services.Operations.BusinessObjects.FIStockLocalThreshold
        Dim service = Ui.WorkItem.Services.Get(Of IOperationProxyService)()
        Return service.GetLAClinicFIStock().FIStockLocalThresholdList.Single(Function(t) t.ID = EastID)
    End Function

    <Fact>
    Public Sub ViewShowsTheRowsWithTheirFigures()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Ui.Choose(shell, "Summary")
                   Dim view = Ui.Screen(Of OPStockInventorySummary)(shell)
                   ' The rows come in this order; the first row's current inventory is 385, and
                   ' the next, reached with >, is East at 715.
                   Assert.Equal({"12 North", "12 North / 3 East", "12 North / 7 Hill", "15 South / 2 River"}, Rows(view).Select(Function(r) r.LAClinicName))
                   Assert.Equal("385", view.lblCurrentInventoryValue.Text)
                   Ui.Navigate(view, ">")
                   Assert.Equal("715", view.lblCurrentInventoryValue.Text)
                   Assert.True(Ui.NavigatorButton(view, "Edit").Enabled)
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub EditingTheThresholdValidatesAndRecomputesTheWarning()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Dim view = EditEast(shell)
                   Dim east = Rows(view)(view.bsThreshold.Position)
                   ' East starts with a warning; clearing the threshold posts the required
                   ' message, and 700 clears both the message and the warning, which is recomputed
                   ' from the new threshold.
                   Assert.NotNull(east.WarningMsg)
                   Ui.Enter(view.txtReplenishThreshold, "")
                   Assert.Contains("Replenishment threshold is required.", Ui.Messages(shell))
                   Ui.Enter(view.txtReplenishThreshold, "700")
                   Assert.Empty(Ui.Messages(shell))
                   Assert.Null(east.WarningMsg)
                   ' The on-order box is emptied and focus then moves away, as a user leaving it
                   ' would, before East's order date is checked as cleared.
                   Ui.Enter(view.txtCurrentOnOrder, "")
                   view.txtReplenishThreshold.Focus()
                   Application.DoEvents()
                   Assert.Null(east.OrderDt)
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub AdjustmentsAreAddedEditedAndRemoved()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Dim view = EditEast(shell)
                   Dim east = Rows(view)(view.bsThreshold.Position)
                   Dim grid = view.grdInventoryAdjustment
                   ' Add Row appends a new adjustment to East's filtered list, marked new and
                   ' stamped with the signed-in user.
                   view.btnAddRow.PerformClick()
                   Application.DoEvents()
                   Dim added = east.cFilteredAdjustmentList.Last()
                   Assert.True(added.isNew)
                   Assert.Equal("state", added.updatedBy)
                   ' Column 1 of the last grid row holds the new adjustment's quantity; committing
                   ' 30 raises East's current inventory from 715 to 745.
                   grid.CurrentCell = grid(1, east.cFilteredAdjustmentList.Count - 1)
                   grid.BeginEdit(True)
                   grid.EditingControl.Text = "30"
                   grid.EndEdit()
                   Application.DoEvents()
                   Assert.Equal(30, added.AdjustmentQty)
                   Assert.Equal(745, east.currentInv)
                   ' Yes is queued before Remove Row because its confirmation is modal; removing
                   ' the first adjustment drops inventory from 745 to 725, so that row held 20,
                   ' and moves it from the adjustment list to the deleted list.
                   view.bsAdjustment.Position = 0
                   Dim saved = east.cFilteredAdjustmentList(0)
                   Ui.Answer(DialogResult.Yes)
                   view.btnRemoveRow.PerformClick()
                   Assert.Equal(725, east.currentInv)
                   Assert.Contains(saved, east.cFIStockLocalAdjustmentDeletedList)
                   Assert.DoesNotContain(saved, east.cFIStockLocalAdjustmentList)
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveSendsTheChangeAndKeepsTheRowSelected()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Dim view = EditEast(shell)
                   ' With the threshold empty, Save shows a message answered OK and sends nothing,
                   ' so the service keeps 800.
                   Ui.Enter(view.txtReplenishThreshold, "")
                   Ui.Answer(DialogResult.OK)
                   Ui.ClickSave(shell)
                   Assert.Equal(800, StoredEast().ReplenishmentQty)
                   ' A valid 900 is saved, and the screen stays on East with its 715 inventory
                   ' instead of returning to the first row.
                   Ui.Enter(view.txtReplenishThreshold, "900")
                   Ui.ClickSave(shell)
                   Assert.Equal(900, StoredEast().ReplenishmentQty)
                   Assert.Equal(EastID, Rows(view)(view.bsThreshold.Position).ID)
                   Assert.Equal("715", view.lblCurrentInventoryValue.Text)
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub LeavingWithChangesAsksToSaveUnlessMovingToTheShipments()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Dim view = EditEast(shell)
                   ' Going to Shipment Receiving and back shows no prompt and keeps the unsaved
                   ' 900.
                   Ui.Enter(view.txtReplenishThreshold, "900")
                   Ui.Choose(shell, "Shipment Receiving")
                   Ui.Choose(shell, "Summary")
                   view = Ui.Screen(Of OPStockInventorySummary)(shell)
                   Assert.Equal(900, Rows(view).Single(Function(r) r.ID = EastID).ReplenishmentQty)
                   Dim shown As New List(Of String)
                   ' Cancel on the leave prompt keeps the same Summary instance in the workspace.
                   Ui.Answer(DialogResult.Cancel, shown)
                   Ui.Choose(shell, "Home")
                   Assert.Same(view, Ui.Screen(Of OPStockInventorySummary)(shell))
                   ' No leaves without saving, so the workspace holds no Summary and the service
                   ' keeps 800.
                   Ui.Answer(DialogResult.No)
                   Ui.Choose(shell, "Home")
                   Assert.Null(Ui.Screen(Of OPStockInventorySummary)(shell))
                   Assert.Equal(800, StoredEast().ReplenishmentQty)
                   ' Yes on a fresh edit saves 900 while leaving.
                   view = EditEast(shell)
                   Ui.Enter(view.txtReplenishThreshold, "900")
                   Ui.Answer(DialogResult.Yes)
                   Ui.Choose(shell, "Home")
                   Assert.Equal(900, StoredEast().ReplenishmentQty)
                   shell.Dispose()
               End Sub)
    End Sub

End Class
