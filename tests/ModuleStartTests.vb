Imports Xunit

''' <summary>
''' The module's start, as the shell loads it: its translators are registered and either screen
''' opens on its topic, with its presenter joined to the shell.
''' </summary>
Public Class ModuleStartTests

    <Fact>
    Public Sub TheStartOpensEitherScreenOnItsTopic()
        Ui.Run(Sub()
                   Dim shell = Ui.OpenShell("state")
                   Ui.WorkItem.EventTopics("LA/Clinic FI Stock Inventory - Shipment Receiving").Fire(shell, EventArgs.Empty)
                   Application.DoEvents()
                   Dim view = Ui.Screen(Of OPLAClinicFISIShipmentReceiving)(shell)
                   Assert.Equal(2, view.bsStockShipment.Count)
                   Dim status = shell.Controls.OfType(Of StatusStrip)().First().Items(0).Text
                   Assert.Equal("Ready", status)
                   Ui.WorkItem.EventTopics("CloseYourView").Fire(shell, New TALMEBEX.Infrastructure.Interface.EventArgs(Of Boolean)(True))
                   Ui.WorkItem.EventTopics("LA/Clinic FI Stock Inventory - Summary").Fire(shell, EventArgs.Empty)
                   Application.DoEvents()
                   Assert.Equal(4, Ui.Screen(Of OPStockInventorySummary)(shell).bsThreshold.Count)
                   shell.Dispose()
               End Sub)
    End Sub

End Class
