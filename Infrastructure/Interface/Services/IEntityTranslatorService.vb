Namespace [Interface].Services
    ''' <summary>
    ''' Translates client entities to service objects and back through registered translators.
    ''' </summary>
    Public Interface IEntityTranslatorService
        ''' <summary>
        ''' Translates source into a T. An array type T is translated element by element.
        ''' </summary>
        Function Translate(Of T)(ByVal source As Object) As T

        ''' <summary>
        ''' Translates source into targetType. An array type is translated element by element.
        ''' </summary>
        Function Translate(ByVal targetType As Type, ByVal source As Object) As Object

        ''' <summary>
        ''' Adds a translator to the ones Translate chooses from.
        ''' </summary>
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
    End Interface
End Namespace
