Imports TALMEBEX.Infrastructure.Interface.Services

Namespace Library.EntityTranslators
    ''' <summary>
    ''' Translates objects through the registered translator for their pair of types, and arrays
    ''' element by element.
    ''' </summary>
    Public Class EntityTranslatorService
        Implements IEntityTranslatorService

        Private ReadOnly _translators As New List(Of IEntityTranslator)

        ''' <summary>
        ''' Adds a translator to the ones Translate chooses from.
        ''' </summary>
        Public Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator) Implements IEntityTranslatorService.RegisterEntityTranslator
            _translators.Add(translator)
        End Sub

        ''' <summary>
        ''' Translates source into a T (see the other overload).
        ''' </summary>
        Public Function Translate(Of T)(ByVal source As Object) As T Implements IEntityTranslatorService.Translate
            Return CType(Translate(GetType(T), source), T)
        End Function

        ''' <summary>
        ''' Translates source into targetType. For an array type each element of source (an array
        ''' or any list) is translated, and Nothing gives an empty array; otherwise Nothing gives
        ''' Nothing.
        ''' </summary>
        Public Function Translate(ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslatorService.Translate
            If targetType.IsArray Then
                Dim _elementType As Type = targetType.GetElementType()
                Dim _elements As New List(Of Object)
                If source IsNot Nothing Then
                    For Each _element As Object In CType(source, IEnumerable)
                        _elements.Add(Translate(_elementType, _element))
                    Next
                End If
                Dim _result As Array = Array.CreateInstance(_elementType, _elements.Count)
                For _index As Integer = 0 To _elements.Count - 1
                    _result.SetValue(_elements(_index), _index)
                Next
                Return _result
            End If
            If source Is Nothing Then
                Return Nothing
            End If
            For Each _translator As IEntityTranslator In _translators
                If _translator.CanTranslate(targetType, source.GetType()) Then
                    Return _translator.Translate(Me, targetType, source)
                End If
            Next
            Throw New InvalidOperationException(String.Format("No entity translator is registered from {0} to {1}.", source.GetType().FullName, targetType.FullName))
        End Function

    End Class
End Namespace
