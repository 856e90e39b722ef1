' Stand-in for the shell's local agency service contract (LA/clinic counties controller).
' Written for this repository.
Imports TALMEBEX.Infrastructure.Interface.BusinessEntities
Imports TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

Namespace TALMEBEX.LAClinicCountiesController.Interface.Services

    ''' <summary>
    ''' Finds local agencies and their clinics.
    ''' </summary>
    Public Interface ILocalAgencyService

        ''' <summary>The clinic with this ID, or Nothing.</summary>
        Function GetClinic(ByVal clinicId As Guid?) As cClinicList

        ''' <summary>The clinic with this ID in this LA, or Nothing.</summary>
        Function GetClinic(ByVal laId As Guid, ByVal clinicId As Guid?) As cClinicList

        ' In GetMyClinics and GetClinics, includeClosed adds clinics whose status end date has
        ' passed, and activeAgenciesOnly leaves out clinics of LAs whose status is not "A".

        ''' <summary>The signed-in user's clinics.</summary>
        Function GetMyClinics(ByVal includeClosed As Boolean, ByVal activeAgenciesOnly As Boolean) As ClientList(Of cClinicList)

        ''' <summary>All clinics.</summary>
        Function GetClinics(ByVal includeClosed As Boolean, ByVal activeAgenciesOnly As Boolean) As ClientList(Of cClinicList)

        ''' <summary>Every clinic of the LA.</summary>
        Function GetClinicsByLA_ID(ByVal laId As Guid) As ClientList(Of cClinicList)

        ''' <summary>The LA with this ID, or Nothing.</summary>
        Function GetLocalAgency(ByVal laId As Guid) As cLocalAgency

        ''' <summary>Number and name of the clinic, e.g. "3 Eastside Clinic"; "" for none.</summary>
        Function GetClinicIDClinicName(ByVal clinicId As Guid?) As String

    End Interface
End Namespace
