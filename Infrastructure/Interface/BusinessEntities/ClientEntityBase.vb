Imports System.ComponentModel

Namespace [Interface].BusinessEntities
    ''' <summary>
    ''' Base of the client entities: identity, new/changed state against the loaded values, and
    ''' the insert/modify stamps with their display forms.
    ''' </summary>
    Public MustInherit Class ClientEntityBase
        Implements INotifyPropertyChanged

        ''' <summary>
        ''' Raised when a property set through SetField takes a different value.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#Region "State"
        ''' <summary>The row's key.</summary>
        Public Property ID() As Guid

        ''' <summary>True for a row created on the client and not saved yet.</summary>
        Public Property isNew() As Boolean

        ''' <summary>
        ''' Each loaded value, by property name, as recorded by the translator (the baseline).
        ''' </summary>
        Public ReadOnly Property OriginalValues() As New Dictionary(Of String, Object)

        ''' <summary>
        ''' True while a property named in OriginalValues holds a value other than its baseline.
        ''' </summary>
        Public ReadOnly Property isChanged() As Boolean
            Get
                Dim _properties As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Me)
                For Each _original As KeyValuePair(Of String, Object) In OriginalValues
                    Dim _property As PropertyDescriptor = _properties.Find(_original.Key, True)
                    If _property IsNot Nothing AndAlso Not Object.Equals(_property.GetValue(Me), _original.Value) Then
                        Return True
                    End If
                Next
                Return False
            End Get
        End Property
#End Region

#Region "Stamps"
        ''' <summary>Staff person who inserted the row.</summary>
        Public Property InsertStfpID() As Guid
        ''' <summary>Insert time as stored (UTC).</summary>
        Public Property InsertDt() As Date
        ''' <summary>Insert time in local time.</summary>
        Public Property LocalInsertDt() As Date
        ''' <summary>Staff person who last modified the row.</summary>
        Public Property ModifyStfpID() As Guid
        ''' <summary>Last modify time as stored (UTC).</summary>
        Public Property ModifyDt() As Date
        ''' <summary>Last modify time in local time.</summary>
        Public Property LocalModifiedDt() As Date
        ''' <summary>Name of the staff person who last modified the row.</summary>
        Public Property ModifiedUserName() As String
        ''' <summary>Stored modify date as "MM/dd/yyyy".</summary>
        Public Property ModifiedDate() As String
        ''' <summary>Local modify date as "MM/dd/yyyy".</summary>
        Public Property LocalModifiedDate() As String
#End Region

        ''' <summary>
        ''' Sets field to value and raises PropertyChanged for propertyName when the value differs.
        ''' </summary>
        Protected Sub SetField(Of TValue)(ByRef field As TValue, ByVal value As TValue, ByVal propertyName As String)
            If Not Object.Equals(field, value) Then
                field = value
                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
            End If
        End Sub

    End Class
End Namespace
