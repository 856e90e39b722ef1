Imports System.ComponentModel

Namespace Control
    ''' <summary>
    ''' Date picker that can be empty: Value takes Date.MinValue and NullableOffset takes Nothing
    ''' for "no date", shown blank. Because the screens bind NullableOffset with
    ''' DataSourceUpdateMode.Never, a date the user picks or clears is written back to the bound
    ''' property by the control itself, and then ValidDateEntered is raised.
    ''' </summary>
    Public Class WICDateTimePicker
        Inherits DateTimePicker

#Region " Types "
        ''' <summary>Kind of value the control is bound to (set by the designers).</summary>
        Public Enum BindTypes
            CurrentField
            DateTimeOffset
        End Enum

        ''' <summary>Kind of date shown (set by the designers).</summary>
        Public Enum DateTypes
            ShortDate
            DateTime
        End Enum
#End Region

#Region " Fields "
        Private _isEmpty As Boolean
        Private _settingValue As Boolean
        Private _readOnly As Boolean
        Private _canBeNull As Boolean
        Private _customFormat As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Private _clicking As Boolean
        Private _droppedDown As Boolean

        Private Const WM_SETFOCUS As Integer = &H7
        Private Const WM_KILLFOCUS As Integer = &H8
        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_CHAR As Integer = &H102
        Private Const WM_LBUTTONDOWN As Integer = &H201
        Private Const WM_LBUTTONUP As Integer = &H202
        Private Const WM_LBUTTONDBLCLK As Integer = &H203
        Private Const WM_MOUSEWHEEL As Integer = &H20A
#End Region

        ''' <summary>Raised after the user has entered a date, or cleared it where CanBeNull.</summary>
        Public Event ValidDateEntered As EventHandler

        ''' <summary>Creates an empty picker showing dates in CustomFormat.</summary>
        Public Sub New()
            MyBase.New()
            Format = DateTimePickerFormat.Custom
            CalendarFont = New Font(Font.FontFamily, 8)
            SetValue(Nothing, False)
        End Sub

#Region " Properties "
        ''' <summary>The date, or Date.MinValue when empty. Dates before MinDate make it empty.</summary>
        Public Shadows Property Value() As Date
            Get
                Return If(_isEmpty, Date.MinValue, MyBase.Value)
            End Get
            Set(ByVal value As Date)
                SetValue(value, False)
            End Set
        End Property

        ''' <summary>The bindable value: the date, or Nothing when empty.</summary>
        <Bindable(True)> _
        Public Property NullableOffset() As Date?
            Get
                If _isEmpty Then
                    Return Nothing
                End If
                Return MyBase.Value
            End Get
            Set(ByVal value As Date?)
                SetValue(value, False)
            End Set
        End Property

        ''' <summary>Format of a date shown; an empty picker shows nothing.</summary>
        Public Shadows Property CustomFormat() As String
            Get
                Return _customFormat
            End Get
            Set(ByVal value As String)
                _customFormat = value
                MyBase.CustomFormat = If(_isEmpty, " ", _customFormat)
            End Set
        End Property

        ''' <summary>When True, the user can neither pick, type nor clear a date.</summary>
        Public Property [ReadOnly]() As Boolean
            Get
                Return _readOnly
            End Get
            Set(ByVal value As Boolean)
                _readOnly = value
            End Set
        End Property

        ''' <summary>When True, Delete or Backspace clears the date.</summary>
        Public Property CanBeNull() As Boolean
            Get
                Return _canBeNull
            End Get
            Set(ByVal value As Boolean)
                _canBeNull = value
            End Set
        End Property

        ''' <summary>Kind of bound value (set by the designers; no effect).</summary>
        Public Property BindType() As BindTypes

        ''' <summary>Kind of date (set by the designers; no effect, CustomFormat decides).</summary>
        Public Property DateType() As DateTypes

        ''' <summary>Set by the designers; no effect.</summary>
        Public Property IncompleteDate() As Boolean

        ''' <summary>Set by the designers; no effect.</summary>
        Public Property SuppressValidation() As Boolean

        ''' <summary>Set by the designers (always False); no effect.</summary>
        Public Property UseUTC() As Boolean

        ''' <summary>Set by the designers; no effect.</summary>
        Public Property UsingShortDate() As Boolean
#End Region

#Region " Value handling "
        ''' <summary>
        ''' Shows the value (empty when Nothing or out of range); when it comes from the user,
        ''' writes it back to the bound property and raises ValidDateEntered.
        ''' </summary>
        Private Sub SetValue(ByVal value As Date?, ByVal fromUser As Boolean)
            _settingValue = True
            Try
                _isEmpty = Not value.HasValue OrElse value.Value < MinDate OrElse value.Value > MaxDate
                ' An empty picker opens its calendar on today.
                MyBase.Value = If(_isEmpty, Date.Today, value.Value)
                MyBase.CustomFormat = If(_isEmpty, " ", _customFormat)
                ' Mono repaints a new format only when the value changes too.
                Invalidate()
            Finally
                _settingValue = False
            End Try
            If fromUser Then
                WriteBack()
            End If
        End Sub

        ''' <summary>
        ''' Writes NullableOffset to the property its "NullableOffset" binding points at, on the
        ''' binding's current item, then raises ValidDateEntered.
        ''' </summary>
        Private Sub WriteBack()
            Dim binding As Binding = DataBindings("NullableOffset")
            If binding IsNot Nothing AndAlso binding.BindingManagerBase IsNot Nothing AndAlso binding.BindingManagerBase.Count > 0 Then
                Dim item As Object = binding.BindingManagerBase.Current
                Dim prop As PropertyDescriptor = TypeDescriptor.GetProperties(item).Find(binding.BindingMemberInfo.BindingField, True)
                If prop IsNot Nothing Then
                    prop.SetValue(item, NullableOffset)
                End If
            End If
            RaiseEvent ValidDateEntered(Me, EventArgs.Empty)
        End Sub

        ''' <summary>A date changed by the user (not by code or binding) is shown and written back.</summary>
        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            If Not _settingValue Then
                SetValue(MyBase.Value, True)
            End If
            MyBase.OnValueChanged(eventargs)
        End Sub

        ''' <summary>Closing the calendar of an empty picker takes the date shown in it.</summary>
        Protected Overrides Sub OnCloseUp(ByVal eventargs As EventArgs)
            If _isEmpty AndAlso Not _readOnly Then
                SetValue(MyBase.Value, True)
            End If
            MyBase.OnCloseUp(eventargs)
        End Sub

        ''' <summary>
        ''' Keeps the calendar font at 8 pt: Mono's calendar draws no day numbers in the 8.25 pt
        ''' default font (nor at 9 pt), and it takes the picker's font whenever that changes.
        ''' </summary>
        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            CalendarFont = New Font(Font.FontFamily, 8)
        End Sub

        ''' <summary>Delete or Backspace clears the date where CanBeNull.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            If _canBeNull AndAlso Not _isEmpty AndAlso (e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back) Then
                SetValue(Nothing, True)
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub

        ''' <summary>
        ''' While ReadOnly, typed keys and clicks do not reach the picker. Mono raises no CloseUp:
        ''' its calendar takes the focus from the click that opens it and gives it back on closing,
        ''' which is taken as the close-up here.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            If _readOnly Then
                Select Case m.Msg
                    Case WM_KEYDOWN, WM_CHAR, WM_LBUTTONDOWN, WM_LBUTTONDBLCLK, WM_MOUSEWHEEL
                        Return
                End Select
            End If
            Select Case m.Msg
                Case WM_LBUTTONDOWN, WM_LBUTTONUP
                    _clicking = (m.Msg = WM_LBUTTONDOWN)
                Case WM_KILLFOCUS
                    _droppedDown = _clicking
                    _clicking = False
                Case WM_SETFOCUS
                    If _droppedDown Then
                        _droppedDown = False
                        OnCloseUp(EventArgs.Empty)
                    End If
            End Select
            MyBase.WndProc(m)
        End Sub
#End Region
    End Class
End Namespace
