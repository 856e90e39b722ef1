' Stand-in for the shell's cache configuration service contract. Written for this repository.
Namespace TALMEBEX.CacheConfigController.Interface.Services

    ''' <summary>
    ''' Refreshes data the shell keeps cached.
    ''' </summary>
    Public Interface ICacheConfigService

        ''' <summary>Reads the agencies and clinics again.</summary>
        Sub UpdateAgencyClinic()

    End Interface
End Namespace
