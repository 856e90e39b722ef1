' Stand-in for the shell's local agency entity (LA/clinic counties controller). Written for
' this repository.
Namespace TALMEBEX.LAClinicCountiesController.Interface.BusinessEntities

    ''' <summary>
    ''' A local agency (LA).
    ''' </summary>
    Public Class cLocalAgency

        ''' <summary>The LA's number.</summary>
        Public Property FFLocalAgencyID As Integer

        ''' <summary>The LA's name.</summary>
        Public Property Name As String

        ''' <summary>"A" when the LA is active.</summary>
        Public Property Status As String

        ''' <summary>Number and name, e.g. "12 North County LA".</summary>
        Public ReadOnly Property LocalAgency_FFID_Name As String
            Get
                Return FFLocalAgencyID & " " & Name
            End Get
        End Property

    End Class
End Namespace
