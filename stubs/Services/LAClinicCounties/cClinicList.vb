' Stand-in for the shell's clinic entity (LA/clinic counties controller). Written for this
' repository.
Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

    ''' <summary>
    ''' A clinic of a local agency.
    ''' </summary>
    Public Class cClinicList

        ''' <summary>The clinic's ID.</summary>
        Public Property ID As Guid

        ''' <summary>The clinic's LA.</summary>
        Public Property LA_ID As Guid

        ''' <summary>The number of the clinic's LA.</summary>
        Public Property FFLocalAgencyID As Integer

        ''' <summary>The clinic's number within its LA.</summary>
        Public Property FFClinicID As Integer

        ''' <summary>The clinic's name.</summary>
        Public Property Name As String

        ''' <summary>True when the clinic keeps its own FI stock; False when it draws on its LA's.</summary>
        Public Property InventoryPointIn As Boolean?

        ''' <summary>When the clinic closed (UTC), if it has.</summary>
        Public Property StatusEndDt As Date?

        ''' <summary>FI the clinic has issued.</summary>
        Public Property FiIssuedNr As Integer?

    End Class
End Namespace
