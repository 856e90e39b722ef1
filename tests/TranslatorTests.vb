Imports System.IO
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.LAClinicFIStockInventory.Interface.BusinessEntities
Imports TALMEBEX.OperationProxyService.Services
Imports TALMEBEX.Shell
Imports Xunit
Imports Svc = TALMEBEX.Services.Operations.BusinessObjects

''' <summary>
''' The entity translators, registered by the module's start, between the operations stand-in's
''' dataset and the client entities.
''' </summary>
Public Class TranslatorTests

    ''' <summary>
    ''' Stamp expected on rows changed or added while signed in as verifier, the user the
    ''' constructor signs in.
    ''' </summary>
    Private Shared ReadOnly Verifier As New Guid("eeeeeeee-0000-0000-0000-000000000005")
    Private ReadOnly _translator As IEntityTranslatorService
    Private ReadOnly _loaded As cLAClinicFIStockDatasetEntity

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own shell services and a
    ''' freshly loaded dataset translated from the operations service into client entities.
    ''' </summary>
    Public Sub New()
        Dim workItem = ShellSetup.CreateRootWorkItem("verifier", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData.xml"))
        _translator = workItem.Services.Get(Of IEntityTranslatorService)()
        _loaded = _translator.Translate(Of cLAClinicFIStockDatasetEntity)(workItem.Services.Get(Of IOperationProxyService)().GetLAClinicFIStock())
    End Sub

    ''' <summary>
    ''' Number is 1-based into the first receipt's shipments, so Shipment(1) is index 0 and
    ''' Shipment(n) pairs with sent index n-1.
    ''' </summary>
    Private Function Shipment(ByVal number As Integer) As cFIStockStateShipment
        Return _loaded.cFIStockStateReceiptList(0).cFIStockStateShipmentList(number - 1)
    End Function

    ''' <summary>
    ''' Translates the loaded client entities back into the operations service's shape.
    ''' </summary>
    Private Function Sent() As Svc.LAClinicFIStockDatasetEntity
        Return _translator.Translate(Of Svc.LAClinicFIStockDatasetEntity)(_loaded)
    End Function

    <Fact>
    Public Sub TheDatasetTranslatesBothWays()
        ' East, at index 1, loads two adjustments, keeps 800 as its original threshold and carries
        ' no change flag; translating back keeps both counts and sets a session ID.
        Dim east = _loaded.cFIStockLocalThresholdList(1)
        Assert.Equal(7, _loaded.cFIStockStateReceiptList(0).cFIStockStateShipmentList.Count)
        Assert.Equal(2, east.cFIStockLocalAdjustmentList.Count)
        Assert.Equal("clinic", east.ModifiedUserName)
        Assert.Equal(800, east.OriginalValues("ReplenishmentQty"))
        Assert.False(east.isChanged)
        Dim back = Sent()
        Assert.Equal(2, back.FIStockLocalThresholdList(1).FIStockLocalAdjustmentList.Length)
        Assert.Equal(7, back.FIStockStateReceiptList(0).FIStockStateShipmentList.Length)
        Assert.NotEqual(Guid.Empty, back.SessionID)
    End Sub

    <Fact>
    Public Sub NewAndChangedRowsAreStampedAndUnchangedRowsKeepTheirStamps()
        Dim east = _loaded.cFIStockLocalThresholdList(1)
        ' Changing East's threshold and adding an adjustment make the translator stamp East's
        ' modify fields and the new adjustment's insert fields with the verifier and a current UTC
        ' time, while untouched row 0 gets no modify stamp.
        east.ReplenishmentQty = 900
        east.cFIStockLocalAdjustmentList.Add(New cFIStockLocalAdjustment(east.ID) With {.AdjustmentDt = Date.Today, .AdjustmentQty = 1})
        Dim thresholds = Sent().FIStockLocalThresholdList
        Assert.Equal(Verifier, thresholds(1).ModifyStfpID)
        Assert.True(thresholds(1).ModifyDt > Date.UtcNow.AddMinutes(-1))
        Assert.Equal(Guid.Empty, thresholds(1).InsertStfpID)
        Dim added = thresholds(1).FIStockLocalAdjustmentList(2)
        Assert.Equal(Verifier, added.InsertStfpID)
        Assert.True(added.InsertDt > Date.UtcNow.AddMinutes(-1))
        Assert.Equal(Date.MinValue, thresholds(0).ModifyDt)
        Assert.Equal(Guid.Empty, thresholds(0).ModifyStfpID)
    End Sub

    <Fact>
    Public Sub SavedDatesAreSentAsStoredUnlessEdited()
        ' An unedited date is sent as saved, and an edited or cleared one is sent as currently
        ' set; ShippedDt follows the same as-saved rule.
        Dim kept = Shipment(3).ReceivedDtAsSaved
        Shipment(2).ReceivedDt = Shipment(2).ReceivedDt.Value.AddDays(1)
        Shipment(4).ReceivedDt = Nothing
        Shipment(5).ReceivedDt = Date.Today
        Dim sentShipments = Sent().FIStockStateReceiptList(0).FIStockStateShipmentList
        Assert.Equal(Of Date?)(kept, sentShipments(2).ReceivedDt)
        Assert.Equal(Of Date?)(Shipment(2).ReceivedDt, sentShipments(1).ReceivedDt)
        Assert.Null(sentShipments(3).ReceivedDt)
        Assert.Equal(Of Date?)(Date.Today, sentShipments(4).ReceivedDt)
        Assert.Equal(Shipment(6).ShippedDtAsSaved, sentShipments(5).ShippedDt)
    End Sub

End Class
