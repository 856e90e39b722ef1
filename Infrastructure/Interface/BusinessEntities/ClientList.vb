Imports System.ComponentModel

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' A bindable list of client entities that can be sorted in place and searched by property
    ''' values.
    ''' </summary>
    Public Class ClientList(Of T)
        Inherits BindingList(Of T)

        ''' <summary>
        ''' Creates an empty list. New items may be supplied through a BindingSource's AddingNew.
        ''' </summary>
        Public Sub New()
            AllowNew = True
        End Sub

        ''' <summary>
        ''' Creates a list holding a copy of items; Nothing gives an empty list.
        ''' </summary>
        Public Sub New(ByVal items As IEnumerable(Of T))
            Me.New()
            If items IsNot Nothing Then
                For Each _item As T In items
                    Add(_item)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Sorts the list in place by the property named propertyName (empty values first when
        ''' ascending) and tells bound controls to reload.
        ''' </summary>
        Public Sub SortList(ByVal propertyName As String, ByVal direction As ListSortDirection)
            Dim _property As PropertyDescriptor = TypeDescriptor.GetProperties(GetType(T)).Find(propertyName, True)
            Dim _sorted As List(Of T)
            If direction = ListSortDirection.Ascending Then
                _sorted = Items.OrderBy(Function(x) _property.GetValue(x), Comparer(Of Object).Default).ToList()
            Else
                _sorted = Items.OrderByDescending(Function(x) _property.GetValue(x), Comparer(Of Object).Default).ToList()
            End If
            For _index As Integer = 0 To _sorted.Count - 1
                Items(_index) = _sorted(_index)
            Next
            ResetBindings()
        End Sub

        ''' <summary>
        ''' Sets found to the first item whose properties (names as the query's keys, any case)
        ''' equal the query's values, or to Nothing.
        ''' </summary>
        Public Sub FindFirstInTheList(ByVal query As Hashtable, ByRef found As T)
            found = Items.FirstOrDefault(Function(x) Matches(x, query))
        End Sub

        ''' <summary>
        ''' Adds to results every item whose properties (names as the query's keys, any case)
        ''' equal the query's values.
        ''' </summary>
        Public Sub FindIntheList(ByVal query As Hashtable, ByVal results As ClientList(Of T))
            For Each _item As T In Items.Where(Function(x) Matches(x, query))
                results.Add(_item)
            Next
        End Sub

        Private Shared Function Matches(ByVal item As T, ByVal query As Hashtable) As Boolean
            Dim _properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(item)
            For Each _entry As DictionaryEntry In query
                Dim _property As PropertyDescriptor = _properties.Find(CStr(_entry.Key), True)
                If _property Is Nothing OrElse Not Object.Equals(_property.GetValue(item), _entry.Value) Then
                    Return False
                End If
            Next
            Return True
        End Function

    End Class
End Namespace
