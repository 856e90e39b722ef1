Namespace Control
    ''' <summary>
    ''' Characters a text box accepts when typed, set through WICExtender.SetValueType.
    ''' </summary>
    Public Enum AcceptedType
        ''' <summary>Any character.</summary>
        All
        ''' <summary>Any character.</summary>
        AllCharacters
        ''' <summary>Digits only.</summary>
        IntegerNumbers
        ''' <summary>Digits and commas (thousands separators).</summary>
        IntegerWithCommas
        ''' <summary>Digits only.</summary>
        WholeNumber
    End Enum
End Namespace
