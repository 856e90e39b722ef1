' Stand-in for the shell's cache configuration service. Written for this repository.
Imports TALMEBEX.CacheConfigController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Refreshes the agencies and clinics from the data file.
    ''' </summary>
    Friend Class CacheConfigStandIn
        Implements ICacheConfigService

        Private ReadOnly _data As StockData

        ''' <summary>Refreshes the agencies of data.</summary>
        Public Sub New(ByVal data As StockData)
            _data = data
        End Sub

        ''' <summary>Reads the agencies and clinics again.</summary>
        Public Sub UpdateAgencyClinic() Implements ICacheConfigService.UpdateAgencyClinic
            _data.ReadAgencies()
        End Sub

    End Class
End Namespace
