Imports System.ComponentModel

Namespace Control
    ''' <summary>
    ''' Extender the screens' designers use to mark labels as required and to filter the keys
    ''' typed into text boxes.
    ''' </summary>
    Public Class WICExtender
        Inherits Component
        Implements IExtenderProvider

#Region " Fields "
        ''' <summary>Colour of a label marked as required.</summary>
        Private Shared ReadOnly _requiredColor As Color = Color.Red

        ''' <summary>Labels marked as required, with their colour from before.</summary>
        Private ReadOnly _requiredLabels As New Dictionary(Of Label, Color)
        Private ReadOnly _textRules As New Dictionary(Of TextBox, TextRule)
        Private ReadOnly _toggles As New Dictionary(Of RadioButton, Boolean)
#End Region

        ''' <summary>Labels, text boxes and radio buttons can be extended.</summary>
        Public Function CanExtend(ByVal extendee As Object) As Boolean Implements IExtenderProvider.CanExtend
            Return TypeOf extendee Is Label OrElse TypeOf extendee Is TextBox OrElse TypeOf extendee Is RadioButton
        End Function

#Region " Set methods "
        ''' <summary>
        ''' Marks the label as required (drawn in red) or returns it to its former colour.
        ''' </summary>
        Public Sub SetRequired(ByVal label As Label, ByVal value As Boolean)
            If value AndAlso Not _requiredLabels.ContainsKey(label) Then
                _requiredLabels.Add(label, label.ForeColor)
                label.ForeColor = _requiredColor
            ElseIf Not value AndAlso _requiredLabels.ContainsKey(label) Then
                label.ForeColor = _requiredLabels(label)
                _requiredLabels.Remove(label)
            End If
        End Sub

        ''' <summary>Sets which characters the text box accepts when typed.</summary>
        Public Sub SetValueType(ByVal textBox As TextBox, ByVal value As AcceptedType)
            RuleOf(textBox).ValueType = value
        End Sub

        ''' <summary>Lets a numeric text box take a minus sign in front.</summary>
        Public Sub SetCanBeNegative(ByVal textBox As TextBox, ByVal value As Boolean)
            RuleOf(textBox).CanBeNegative = value
        End Sub

        ''' <summary>Sets the most digits a numeric text box takes; 0 for no limit.</summary>
        Public Sub SetIntegerLength(ByVal textBox As TextBox, ByVal value As Byte)
            RuleOf(textBox).IntegerLength = value
        End Sub

        ''' <summary>Records the toggle flag of a radio button.</summary>
        Public Sub SetToggle(ByVal radioButton As RadioButton, ByVal value As Boolean)
            _toggles(radioButton) = value
        End Sub
#End Region

#Region " Key filter "
        ''' <summary>The text box's rule; its key filter is attached once, when the rule is made.</summary>
        Private Function RuleOf(ByVal textBox As TextBox) As TextRule
            Dim rule As TextRule = Nothing
            If Not _textRules.TryGetValue(textBox, rule) Then
                rule = New TextRule()
                _textRules.Add(textBox, rule)
                AddHandler textBox.KeyPress, AddressOf TextBox_KeyPress
            End If
            Return rule
        End Function

        Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
            Dim textBox As TextBox = CType(sender, TextBox)
            Dim rule As TextRule = _textRules(textBox)
            If Char.IsControl(e.KeyChar) OrElse rule.ValueType = AcceptedType.All OrElse rule.ValueType = AcceptedType.AllCharacters Then
                Return
            End If
            ' The text as it stands once the typed key replaces the selection.
            Dim kept As String = textBox.Text.Remove(textBox.SelectionStart, textBox.SelectionLength)
            If e.KeyChar = "-"c Then
                e.Handled = Not (rule.CanBeNegative AndAlso textBox.SelectionStart = 0 AndAlso Not kept.StartsWith("-"))
            ElseIf e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c Then
                e.Handled = rule.IntegerLength > 0 AndAlso kept.Count(Function(c) Char.IsDigit(c)) >= rule.IntegerLength
            Else
                e.Handled = Not (e.KeyChar = ","c AndAlso rule.ValueType = AcceptedType.IntegerWithCommas)
            End If
        End Sub

        ''' <summary>What one text box accepts.</summary>
        Private Class TextRule
            Public ValueType As AcceptedType = AcceptedType.All
            Public CanBeNegative As Boolean
            Public IntegerLength As Byte
        End Class
#End Region
    End Class
End Namespace
