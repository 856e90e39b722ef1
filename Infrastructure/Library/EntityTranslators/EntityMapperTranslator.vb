Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Library.EntityTranslators
    ''' <summary>
    ''' Base of a translator between a client entity type and a service object type; a subclass
    ''' writes the two mappings.
    ''' </summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusiness, TService)
        Implements IEntityTranslator

        ''' <summary>
        ''' Creates the translator; register it with the translator service.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' True for TBusiness to TService and for TService to TBusiness.
        ''' </summary>
        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TService) AndAlso sourceType Is GetType(TBusiness)) OrElse _
                (targetType Is GetType(TBusiness) AndAlso sourceType Is GetType(TService))
        End Function

        ''' <summary>
        ''' Maps source into targetType through BusinessToService or ServiceToBusiness.
        ''' </summary>
        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            If targetType Is GetType(TService) Then
                Return BusinessToService(service, CType(source, TBusiness))
            End If
            Return ServiceToBusiness(service, CType(source, TService))
        End Function

        ''' <summary>
        ''' Builds the service object for a client entity.
        ''' </summary>
        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusiness) As TService

        ''' <summary>
        ''' Builds the client entity for a service object.
        ''' </summary>
        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TService) As TBusiness

    End Class
End Namespace
