Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' One inventory adjustment of a threshold's stock.
    ''' </summary>
    <HasSelfValidation()> _
    Public Class cFIStockLocalAdjustment
        Inherits ClientEntityBase

#Region "Constructor"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' A new adjustment of the threshold's stock.
        ''' </summary>
        Public Sub New(ByVal thresholdID As Guid)
            ID = Guid.NewGuid()
            isNew = True
            FSLT_ID = thresholdID
        End Sub
#End Region

#Region "Properties"
        ''' <summary>The threshold the adjustment belongs to.</summary>
        Public Property FSLT_ID() As Guid

        Private _adjustmentDt As Date?
        Public Property AdjustmentDt() As Date?
            Get
                Return _adjustmentDt
            End Get
            Set(ByVal value As Date?)
                SetField(_adjustmentDt, value, "AdjustmentDt")
            End Set
        End Property

        Private _adjustmentQty As Integer?
        ''' <summary>
        ''' Boxes added (positive) or taken out (negative); 0 until entered, as the screen takes
        ''' it away from the inventory when the row is removed.
        ''' </summary>
        Public Property AdjustmentQty() As Integer?
            Get
                Return If(_adjustmentQty, 0)
            End Get
            Set(ByVal value As Integer?)
                SetField(_adjustmentQty, value, "AdjustmentQty")
            End Set
        End Property

        Private _explanation As String
        Public Property Explanation() As String
            Get
                Return _explanation
            End Get
            Set(ByVal value As String)
                SetField(_explanation, value, "Explanation")
            End Set
        End Property

        ''' <summary>The user name of the staff person who last changed it.</summary>
        Public Property updatedBy() As String
#End Region

#Region "Validation"
        ''' <summary>
        ''' The adjustment date and quantity are required.
        ''' </summary>
        <SelfValidation()> _
        Public Sub Validate(ByVal results As ValidationResults)
            If Not AdjustmentDt.HasValue Then
                results.AddResult(New WICValidationResult(50004, Me, "AdjustmentDt"))
            End If
            If Not _adjustmentQty.HasValue Then
                results.AddResult(New WICValidationResult(50005, Me, "AdjustmentQty"))
            End If
        End Sub
#End Region

    End Class
End Namespace
