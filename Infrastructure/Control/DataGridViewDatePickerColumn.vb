Imports System.Globalization

Namespace Control
    ''' <summary>
    ''' Grid column for a nullable date: its cells show the date in CustomFormat (blank for none)
    ''' and edit it with a date picker.
    ''' </summary>
    Public Class DataGridViewDatePickerColumn
        Inherits DataGridViewColumn

        ''' <summary>Creates the column with a date picker cell template.</summary>
        Public Sub New()
            MyBase.New(New DataGridViewDatePickerCell())
        End Sub

        ''' <summary>Format of the dates shown and edited.</summary>
        Public Property CustomFormat() As String = "MM/dd/yyyy"

        ''' <summary>Set by the designer (False); no effect.</summary>
        Public Property UseUTC() As Boolean
    End Class

    ''' <summary>
    ''' Cell of DataGridViewDatePickerColumn: holds a Date?, shown as text in the column's
    ''' CustomFormat and edited with DatePickerEditingControl. It derives from the plain cell and
    ''' paints itself, as Mono's text box cell puts its own text box in place of any other
    ''' editing control.
    ''' </summary>
    Public Class DataGridViewDatePickerCell
        Inherits DataGridViewCell

        ''' <summary>The picker used to edit the cell.</summary>
        Public Overrides ReadOnly Property EditType() As Type
            Get
                Return GetType(DatePickerEditingControl)
            End Get
        End Property

        ''' <summary>Shown as text.</summary>
        Public Overrides ReadOnly Property FormattedValueType() As Type
            Get
                Return GetType(String)
            End Get
        End Property

        ''' <summary>Hands the cell's date and the column's format to the picker.</summary>
        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim picker As DatePickerEditingControl = CType(DataGridView.EditingControl, DatePickerEditingControl)
            picker.CustomFormat = DateFormat
            picker.EditingControlFormattedValue = initialFormattedValue
            picker.Visible = True
        End Sub

        ''' <summary>Hides the picker when the edit ends (Mono's grid leaves it shown).</summary>
        Public Overrides Sub DetachEditingControl()
            MyBase.DetachEditingControl()
            If DataGridView IsNot Nothing AndAlso DataGridView.EditingControl IsNot Nothing Then
                DataGridView.EditingControl.Visible = False
            End If
        End Sub

        ''' <summary>The date in the column's format; blank for none.</summary>
        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As ComponentModel.TypeConverter, ByVal formattedValueTypeConverter As ComponentModel.TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            If TypeOf value Is Date Then
                Return CDate(value).ToString(DateFormat, CultureInfo.InvariantCulture)
            End If
            Return String.Empty
        End Function

        ''' <summary>Paints the background, the border and the formatted date.</summary>
        Protected Overrides Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            Dim selected As Boolean = (cellState And DataGridViewElementStates.Selected) <> 0
            If (paintParts And DataGridViewPaintParts.Background) <> 0 Then
                Using brush As New SolidBrush(If(selected, cellStyle.SelectionBackColor, cellStyle.BackColor))
                    graphics.FillRectangle(brush, cellBounds)
                End Using
            End If
            If (paintParts And DataGridViewPaintParts.Border) <> 0 Then
                PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle)
            End If
            If (paintParts And DataGridViewPaintParts.ContentForeground) <> 0 Then
                Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
                Select Case cellStyle.Alignment
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                        flags = flags Or TextFormatFlags.HorizontalCenter
                    Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                        flags = flags Or TextFormatFlags.Right
                End Select
                TextRenderer.DrawText(graphics, CStr(formattedValue), cellStyle.Font, cellBounds, If(selected, cellStyle.SelectionForeColor, cellStyle.ForeColor), flags)
            End If
        End Sub

        ''' <summary>Reads a date in the column's format; blank gives Nothing.</summary>
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As ComponentModel.TypeConverter, ByVal valueTypeConverter As ComponentModel.TypeConverter) As Object
            Return ParseDate(CStr(formattedValue), DateFormat)
        End Function

        Private ReadOnly Property DateFormat() As String
            Get
                Dim column As DataGridViewDatePickerColumn = TryCast(OwningColumn, DataGridViewDatePickerColumn)
                Return If(column Is Nothing, "MM/dd/yyyy", column.CustomFormat)
            End Get
        End Property

        ''' <summary>The date written in format, or Nothing for a blank text.</summary>
        Friend Shared Function ParseDate(ByVal text As String, ByVal format As String) As Date?
            If String.IsNullOrEmpty(text) OrElse text.Trim().Length = 0 Then
                Return Nothing
            End If
            Return Date.ParseExact(text, format, CultureInfo.InvariantCulture)
        End Function
    End Class

    ''' <summary>
    ''' The date picker a DataGridViewDatePickerCell is edited with; Delete or Backspace clears it.
    ''' </summary>
    Friend Class DatePickerEditingControl
        Inherits WICDateTimePicker
        Implements IDataGridViewEditingControl

        Private _grid As DataGridView
        Private _rowIndex As Integer
        Private _valueChanged As Boolean

        Public Sub New()
            MyBase.New()
            CanBeNull = True
        End Sub

        ''' <summary>A date picked or cleared marks the cell dirty.</summary>
        Private Sub Me_ValidDateEntered(ByVal sender As Object, ByVal e As EventArgs) Handles Me.ValidDateEntered
            _valueChanged = True
            If _grid IsNot Nothing Then
                _grid.NotifyCurrentCellDirty(True)
            End If
        End Sub

        Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return _grid
            End Get
            Set(ByVal value As DataGridView)
                _grid = value
            End Set
        End Property

        Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                Return GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting)
            End Get
            Set(ByVal value As Object)
                NullableOffset = DataGridViewDatePickerCell.ParseDate(TryCast(value, String), CustomFormat)
            End Set
        End Property

        Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return _rowIndex
            End Get
            Set(ByVal value As Integer)
                _rowIndex = value
            End Set
        End Property

        Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return _valueChanged
            End Get
            Set(ByVal value As Boolean)
                _valueChanged = value
            End Set
        End Property

        Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

        Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                Return False
            End Get
        End Property

        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Font = dataGridViewCellStyle.Font
        End Sub

        ''' <summary>The picker keeps the arrow, paging, Delete and Backspace keys.</summary>
        Public Function EditingControlWantsInputKey(ByVal keyData As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp, Keys.Delete, Keys.Back
                    Return True
            End Select
            Return Not dataGridViewWantsInputKey
        End Function

        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Dim value As Date? = NullableOffset
            Return If(value.HasValue, value.Value.ToString(CustomFormat, CultureInfo.InvariantCulture), String.Empty)
        End Function

        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        End Sub
    End Class
End Namespace
