' Stand-in for the data of the shell's servers: reads the one plain XML data file (by default
' StockData.xml beside the assembly) that every service stand-in works on. Written for this
' repository.
Imports System.Globalization
Imports System.Reflection
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.Services.Operations.BusinessObjects

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' The data file in memory. Rows are elements and fields are attributes named as the
    ''' properties they fill; dates are ISO 8601 UTC or "today-N" (N days before today, UTC
    ''' midnight). The stock dataset lives only here once read: saves are not written back.
    ''' </summary>
    Friend Class StockData

#Region "Fields"
        Private ReadOnly _path As String
        Private ReadOnly _root As XElement
#End Region

#Region "Constructor"
        ''' <summary>Reads the data file at path.</summary>
        Public Sub New(ByVal path As String)
            _path = path
            _root = XDocument.Load(path).Root
            Receipts = _root.<Receipts>.<Receipt>.Select(AddressOf ReadReceipt).ToArray()
            Thresholds = _root.<Thresholds>.<Threshold>.Select(AddressOf ReadThreshold).ToArray()
            ReadAgencies()
        End Sub
#End Region

#Region "Properties"
        ''' <summary>The file's root element: users, system parameters and error messages.</summary>
        Public ReadOnly Property Root() As XElement
            Get
                Return _root
            End Get
        End Property

        ''' <summary>The local agencies by ID.</summary>
        Public Property Agencies As Dictionary(Of Guid, cLocalAgency)

        ''' <summary>The clinics of every agency.</summary>
        Public Property Clinics As List(Of cClinicList)

        ''' <summary>The stored state receipts with their shipments.</summary>
        Public Property Receipts As FIStockStateReceipt()

        ''' <summary>The stored local thresholds with their adjustments.</summary>
        Public Property Thresholds As FIStockLocalThreshold()
#End Region

#Region "Methods"
        ''' <summary>Reads the agencies and clinics from the data file again.</summary>
        Public Sub ReadAgencies()
            Dim agencyElements As IEnumerable(Of XElement) = XDocument.Load(_path).Root.<Agencies>.<Agency>
            Agencies = agencyElements.ToDictionary(Function(a) New Guid(a.@ID), Function(a) Fill(Of cLocalAgency)(a))
            Clinics = New List(Of cClinicList)
            For Each agency As XElement In agencyElements
                For Each element As XElement In agency.<Clinic>
                    Dim clinic As cClinicList = Fill(Of cClinicList)(element)
                    clinic.LA_ID = New Guid(agency.@ID)
                    clinic.FFLocalAgencyID = CInt(agency.@FFLocalAgencyID)
                    Clinics.Add(clinic)
                Next
            Next
        End Sub

        ''' <summary>The ID in text, or Guid.Empty for none.</summary>
        Public Shared Function ToGuid(ByVal text As String) As Guid
            Return If(String.IsNullOrEmpty(text), Guid.Empty, New Guid(text))
        End Function

        ''' <summary>A new T whose properties are set from the element's attributes of the same name.</summary>
        Public Shared Function Fill(Of T As New)(ByVal element As XElement) As T
            Dim row As New T()
            For Each attribute As XAttribute In element.Attributes()
                Dim field As PropertyInfo = GetType(T).GetProperty(attribute.Name.LocalName)
                If field IsNot Nothing Then
                    field.SetValue(row, Parse(attribute.Value, If(Nullable.GetUnderlyingType(field.PropertyType), field.PropertyType)), Nothing)
                End If
            Next
            Return row
        End Function

        Private Shared Function Parse(ByVal text As String, ByVal type As Type) As Object
            If type Is GetType(Guid) Then
                Return New Guid(text)
            ElseIf type Is GetType(Date) AndAlso text.StartsWith("today") Then
                Return Date.UtcNow.Date.AddDays(If(text.Length > 5, Integer.Parse(text.Substring(5)), 0))
            ElseIf type Is GetType(Date) Then
                Return Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal)
            End If
            Return Convert.ChangeType(text, type, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function ReadReceipt(ByVal element As XElement) As FIStockStateReceipt
            Dim receipt As FIStockStateReceipt = Fill(Of FIStockStateReceipt)(element)
            receipt.FIStockStateShipmentList = element.<Shipment>.Select(Function(e) Fill(Of FIStockStateShipment)(e)).ToArray()
            For Each shipment As FIStockStateShipment In receipt.FIStockStateShipmentList
                shipment.FSSR_ID = receipt.ID
            Next
            Return receipt
        End Function

        Private Shared Function ReadThreshold(ByVal element As XElement) As FIStockLocalThreshold
            Dim threshold As FIStockLocalThreshold = Fill(Of FIStockLocalThreshold)(element)
            threshold.FIStockLocalAdjustmentList = element.<Adjustment>.Select(Function(e) Fill(Of FIStockLocalAdjustment)(e)).ToArray()
            For Each adjustment As FIStockLocalAdjustment In threshold.FIStockLocalAdjustmentList
                adjustment.FSLT_ID = threshold.ID
            Next
            Return threshold
        End Function
#End Region

    End Class
End Namespace
