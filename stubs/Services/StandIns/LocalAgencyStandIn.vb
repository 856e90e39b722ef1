' Stand-in for the shell's local agency service (LA/clinic counties controller): finds the
' agencies and clinics of the data file. Written for this repository.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Finds agencies and clinics; the signed-in user's clinics are the MyClinic rows of the
    ''' user's element.
    ''' </summary>
    Friend Class LocalAgencyStandIn
        Implements ILocalAgencyService

        Private ReadOnly _data As StockData
        Private ReadOnly _user As XElement

        ''' <summary>Works on the agencies of data, for the signed-in user's element.</summary>
        Public Sub New(ByVal data As StockData, ByVal user As XElement)
            _data = data
            _user = user
        End Sub

        ''' <summary>The clinic with this ID, or Nothing.</summary>
        Public Function GetClinic(ByVal clinicId As Guid?) As cClinicList Implements ILocalAgencyService.GetClinic
            Return _data.Clinics.FirstOrDefault(Function(c) c.ID = clinicId.GetValueOrDefault())
        End Function

        ''' <summary>The clinic with this ID in this LA, or Nothing.</summary>
        Public Function GetClinic(ByVal laId As Guid, ByVal clinicId As Guid?) As cClinicList Implements ILocalAgencyService.GetClinic
            Return _data.Clinics.FirstOrDefault(Function(c) c.LA_ID = laId AndAlso c.ID = clinicId.GetValueOrDefault())
        End Function

        ''' <summary>The signed-in user's clinics, chosen as in GetClinics.</summary>
        Public Function GetMyClinics(ByVal includeClosed As Boolean, ByVal activeAgenciesOnly As Boolean) As ClientList(Of cClinicList) Implements ILocalAgencyService.GetMyClinics
            Dim mine As IEnumerable(Of Guid) = _user.<MyClinic>.Select(Function(m) New Guid(m.@ID))
            Return New ClientList(Of cClinicList)(Chosen(includeClosed, activeAgenciesOnly).Where(Function(c) mine.Contains(c.ID)))
        End Function

        ''' <summary>All clinics, without the closed ones unless includeClosed, and only those of active LAs when activeAgenciesOnly.</summary>
        Public Function GetClinics(ByVal includeClosed As Boolean, ByVal activeAgenciesOnly As Boolean) As ClientList(Of cClinicList) Implements ILocalAgencyService.GetClinics
            Return New ClientList(Of cClinicList)(Chosen(includeClosed, activeAgenciesOnly))
        End Function

        ''' <summary>Every clinic of the LA, closed ones included.</summary>
        Public Function GetClinicsByLA_ID(ByVal laId As Guid) As ClientList(Of cClinicList) Implements ILocalAgencyService.GetClinicsByLA_ID
            Return New ClientList(Of cClinicList)(_data.Clinics.Where(Function(c) c.LA_ID = laId))
        End Function

        ''' <summary>The LA with this ID, or Nothing.</summary>
        Public Function GetLocalAgency(ByVal laId As Guid) As cLocalAgency Implements ILocalAgencyService.GetLocalAgency
            Dim agency As cLocalAgency = Nothing
            _data.Agencies.TryGetValue(laId, agency)
            Return agency
        End Function

        ''' <summary>Number and name of the clinic, e.g. "3 Eastside Clinic"; "" for none.</summary>
        Public Function GetClinicIDClinicName(ByVal clinicId As Guid?) As String Implements ILocalAgencyService.GetClinicIDClinicName
            Dim clinic As cClinicList = GetClinic(clinicId)
            Return If(clinic Is Nothing, "", clinic.FFClinicID & " " & clinic.Name)
        End Function

        Private Function Chosen(ByVal includeClosed As Boolean, ByVal activeAgenciesOnly As Boolean) As IEnumerable(Of cClinicList)
            Return _data.Clinics.Where(Function(c) (includeClosed OrElse Not c.StatusEndDt.HasValue OrElse c.StatusEndDt.Value > Date.UtcNow) _
                AndAlso (Not activeAgenciesOnly OrElse _data.Agencies(c.LA_ID).Status = "A"))
        End Function

    End Class
End Namespace
