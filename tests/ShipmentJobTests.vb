Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Shell
Imports Xunit

''' <summary>
''' The Shipment Receiving screen's jobs, each through the shell as a user drives it.
''' </summary>
Public Class ShipmentJobTests

    ''' <summary>
    ''' Reads the shipments in the binding source's order and keeps only the last character of each
    ''' ID, since a GUID's string form is 36 characters long; an ID ending in 000000000006 lists as
    ''' "6".
    ''' </summary>
    Private Shared Function Listed(ByVal view As OPLAClinicFISIShipmentReceiving) As String()
        Return view.bsStockShipment.Cast(Of cFIStockStateShipment)().Select(Function(s) s.ID.ToString().Substring(35)).ToArray()
    End Function

    Private Shared Function Current(ByVal view As OPLAClinicFISIShipmentReceiving) As cFIStockStateShipment
        Return CType(view.bsStockShipment.Current, cFIStockStateShipment)
    End Function

    ''' <summary>
    ''' Screen uses TryCast, so this returns Nothing if choosing the node leaves a different screen
    ''' in the workspace.
    ''' </summary>
    Private Shared Function Open(ByVal shell As ShellForm) As OPLAClinicFISIShipmentReceiving
        Ui.Choose(shell, "Shipment Receiving")
        Return Ui.Screen(Of OPLAClinicFISIShipmentReceiving)(shell)
    End Function

    ''' <summary>
    ''' Reads from the operations service rather than the screen, so it shows only what a save sent;
    ''' Single throws unless exactly one shipment across all receipts has an ID ending in number,
    ''' such as "5" for 5.
    ''' </summary>
    Private Shared Function Stored(ByVal number As Integer) As TALMEBEX.Services.Operations.BusinessObjects.FIStockStateShipment
        Dim service = Ui.WorkItem.Services.Get(Of IOperationProxyService)()
        Return service.GetLAClinicFIStock().FIStockStateReceiptList.SelectMany(Function(r) r.FIStockStateShipmentList).Single(Function(s) s.ID.ToString().EndsWith(CStr(number)))
    End Function

    ''' <summary>Records a receipt of boxes on the current shipment, as the user types it.</summary>
    Private Shared Sub Record(ByVal view As OPLAClinicFISIShipmentReceiving, ByVal boxes As String)
        ' Edit must come first so the fields take input; DoEvents lets the date change reach the
        ' bound shipment before the box count is typed.
        Ui.Navigate(view, "Edit")
        DirectCast(view.dtmReceivedDate, DateTimePicker).Value = Date.Today.AddDays(-1)
        Application.DoEvents()
        ' Nothing leaves the count untouched, which the mistake test needs to raise the required
        ' message.
        If boxes IsNot Nothing Then
            Ui.Enter(view.txtBoxQuantityRecd, boxes)
        End If
    End Sub

    <Fact>
    Public Sub ViewListsTheShipmentsOfEachFilter()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Dim view = Open(shell)
                   ' The state user's default filter lists shipments 6 then 5, with the first
                   ' current and a total of 500.
                   Assert.Equal({"6", "5"}, Listed(view))
                   Assert.Equal("15  South", Current(view).LAName)
                   Assert.Equal("500", view.lblTotalQty.Text)
                   ' The verified filter relists 7, 3 and 2, and Edit is disabled under it.
                   view.rdoReceivedVerified.PerformClick()
                   Application.DoEvents()
                   Assert.Equal({"7", "3", "2"}, Listed(view))
                   Assert.False(Ui.NavigatorButton(view, "Edit").Enabled)
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub RecordingAReceiptStampsTheUserAndAMistakeLocksNavigation()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("receiver")
                   Dim view = Open(shell)
                   ' The receiver sees only shipment 5; recording without a count posts the
                   ' required message and disables the verified filter while the mistake stands.
                   Assert.Equal({"5"}, Listed(view))
                   Record(view, Nothing)
                   Assert.Contains("Boxes received is required.", Ui.Messages(shell))
                   Assert.False(view.rdoReceivedVerified.Enabled)
                   ' A valid count clears the message, re-enables the filter and stamps the
                   ' current shipment with the signed-in name.
                   Ui.Enter(view.txtBoxQuantityRecd, "5")
                   Assert.Empty(Ui.Messages(shell))
                   Assert.True(view.rdoReceivedVerified.Enabled)
                   Assert.Equal("receiver", Current(view).UpdatedStfpName)
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub VerifyingSetsTheVerifierAndClearsTheOrder()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("verifier")
                   Dim view = Open(shell)
                   ' Verify is enabled under the not-verified filter in edit mode; clicking it
                   ' names the verifier and clears the order quantity and date on the threshold
                   ' row whose ID ends in 2.
                   view.rdoReceivedNotVerified.PerformClick()
                   Application.DoEvents()
                   Ui.Navigate(view, "Edit")
                   Assert.True(view.btnVerify.Enabled)
                   view.btnVerify.PerformClick()
                   Assert.Equal("verifier", Current(view).VerifyStfpName)
                   Dim east = PresenterOf(view).Data.cFIStockLocalThresholdList.Single(Function(t) t.ID.ToString().EndsWith("2"))
                   Assert.Null(east.OrderQty)
                   Assert.Null(east.OrderDt)
                   ' Under the verified filter the updater name stays receiver, so verifying does
                   ' not overwrite it.
                   view.rdoReceivedVerified.PerformClick()
                   Application.DoEvents()
                   Assert.Equal({"verifier", "receiver"}, {Current(view).VerifyStfpName, Current(view).UpdatedStfpName})
                   shell.Dispose()
               End Sub)
    End Sub

    Private Shared Function PresenterOf(ByVal view As OPLAClinicFISIShipmentReceiving) As LAClinicFIStockInvShipmentPresenter
        Return Ui.PresenterOf(Of LAClinicFIStockInvShipmentPresenter)(view)
    End Function

    <Fact>
    Public Sub SaveSendsTheReceipt()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("receiver")
                   Dim view = Open(shell)
                   Record(view, "5")
                   ' After the save, the stored shipment holds 5 boxes and the expected updater
                   ' ID, and the receiver's filter no longer lists it.
                   Ui.ClickSave(shell)
                   Dim saved = Stored(5)
                   Assert.Equal(5, saved.BoxesReceivedNr)
                   Assert.Equal(New Guid("eeeeeeee-0000-0000-0000-000000000004"), saved.UpdateStfpID)
                   Assert.Empty(Listed(view))
                   shell.Dispose()
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksToSaveUnlessMovingToTheSummary()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("receiver")
                   Dim view = Open(shell)
                   Record(view, "5")
                   ' Moving to Summary and back shows no prompt and keeps the unsaved count, so
                   ' shipment 5 is still listed.
                   Ui.Choose(shell, "Summary")
                   Ui.Choose(shell, "Shipment Receiving")
                   view = Ui.Screen(Of OPLAClinicFISIShipmentReceiving)(shell)
                   view.rdoReceivedNotVerified.PerformClick()
                   Application.DoEvents()
                   Assert.Contains("5", Listed(view))
                   ' The answer is queued before Close because the save prompt is modal and
                   ' blocks; Cancel keeps the shell open and stores nothing.
                   Ui.Answer(DialogResult.Cancel)
                   shell.Close()
                   Application.DoEvents()
                   Assert.True(shell.Visible)
                   Assert.Null(Stored(5).BoxesReceivedNr)
                   ' Yes saves the count during the close.
                   Ui.Answer(DialogResult.Yes)
                   shell.Close()
                   Assert.Equal(5, Stored(5).BoxesReceivedNr)
                   shell.Dispose()
               End Sub)
    End Sub

End Class
