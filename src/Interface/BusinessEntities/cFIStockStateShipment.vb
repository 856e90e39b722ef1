Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' A shipment of a receipt's boxes to an LA or a clinic, with its receiving record and its
    ''' verification.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cFIStockStateShipment
        Inherits ClientEntityBase

#Region "Stored Values"
        ''' <summary>The receipt the shipment belongs to.</summary>
        Public Property FSSR_ID() As Guid
        Public Property LA_ID() As Guid
        Public Property Cln_ID() As Guid?
        Public Property BeginBoxNr() As Integer
        Public Property EndBoxNr() As Integer

        Private _boxesReceivedNr As Integer?
        Public Property BoxesReceivedNr() As Integer?
            Get
                Return _boxesReceivedNr
            End Get
            Set(ByVal value As Integer?)
                SetField(_boxesReceivedNr, value, "BoxesReceivedNr")
            End Set
        End Property

        Private _boxesNotReceivedNr As Integer?
        Public Property BoxesNotReceivedNr() As Integer?
            Get
                Return _boxesNotReceivedNr
            End Get
            Set(ByVal value As Integer?)
                SetField(_boxesNotReceivedNr, value, "BoxesNotReceivedNr")
            End Set
        End Property

        Private _receivedDt As Date?
        ''' <summary>Local time, as shown.</summary>
        Public Property ReceivedDt() As Date?
            Get
                Return _receivedDt
            End Get
            Set(ByVal value As Date?)
                SetField(_receivedDt, value, "ReceivedDt")
            End Set
        End Property

        ''' <summary>The staff person who recorded the receipt.</summary>
        Public Property UpdateStfpID() As Guid?
        ''' <summary>The staff person who verified the receipt.</summary>
        Public Property VerifyStfpID() As Guid?
        ''' <summary>Local time, as shown.</summary>
        Public Property ShippedDt() As Date
        ''' <summary>As stored (UTC).</summary>
        Public Property ShippedDtAsSaved() As Date
        Public Property ShippedDtDate() As Date
        Public Property ReceivedDtAsSaved() As Date?
        Public Property ReceivedDtDate() As Date?
#End Region

#Region "Display Values"
        Public Property UpdatedStfpName() As String
        Public Property VerifyStfpName() As String
        Public Property ClinicName() As String
        Public Property LAName() As String
        Public Property BoxQuantity() As Integer
        Public Property TotalQuantity() As Integer
        Public Property QuantityPerBox() As Integer

        ''' <summary>The shipped date with the LA and the clinic, as the navigator lists it.</summary>
        Public ReadOnly Property ExpectedShipments() As String
            Get
                Return ShippedDt.ToString("MM/dd/yyyy") & "  " & LAName & If(String.IsNullOrEmpty(ClinicName), "", " / " & ClinicName)
            End Get
        End Property
#End Region

#Region "Validation"
        ''' <summary>
        ''' Once a receipt is recorded or verified, the received date and the boxes received are
        ''' required.
        ''' </summary>
        <SelfValidation()> _
        Public Sub Validate(ByVal results As ValidationResults)
            Dim recorded As Boolean = ReceivedDt.HasValue OrElse BoxesReceivedNr.HasValue OrElse BoxesNotReceivedNr.HasValue _
                OrElse (VerifyStfpID.HasValue AndAlso VerifyStfpID.Value <> Guid.Empty)
            If recorded AndAlso Not ReceivedDt.HasValue Then
                results.AddResult(New WICValidationResult(50006, Me, "ReceivedDt"))
            End If
            If recorded AndAlso Not BoxesReceivedNr.HasValue Then
                results.AddResult(New WICValidationResult(50007, Me, "BoxesReceivedNr"))
            End If
        End Sub
#End Region

    End Class
End Namespace
