Namespace [Interface].Services
    ''' <summary>
    ''' Translates objects of one pair of types, in either direction.
    ''' </summary>
    Public Interface IEntityTranslator
        ''' <summary>
        ''' True when this translator turns a sourceType object into a targetType object.
        ''' </summary>
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean

        ''' <summary>
        ''' Translates source into targetType; service translates the members it holds.
        ''' </summary>
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface
End Namespace
