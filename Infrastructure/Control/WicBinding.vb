Namespace Control
    ''' <summary>
    ''' The binding the screens' designers add to control DataBindings.
    ''' </summary>
    Public Class WicBinding
        Inherits Binding

        ''' <summary>Binds propertyName of the control to dataMember of dataSource.</summary>
        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled)
        End Sub

        ''' <summary>Binds with the given update mode.</summary>
        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean, ByVal dataSourceUpdateMode As DataSourceUpdateMode)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled, dataSourceUpdateMode)
        End Sub

        ''' <summary>Binds with the given update mode, null value and format string.</summary>
        Public Sub New(ByVal propertyName As String, ByVal dataSource As Object, ByVal dataMember As String, ByVal formattingEnabled As Boolean, ByVal dataSourceUpdateMode As DataSourceUpdateMode, ByVal nullValue As Object, ByVal formatString As String)
            MyBase.New(propertyName, dataSource, dataMember, formattingEnabled, dataSourceUpdateMode, nullValue, formatString)
        End Sub

        ''' <summary>An empty value shows as empty text (Mono would put it through the format string).</summary>
        Protected Overrides Sub OnFormat(ByVal cevent As ConvertEventArgs)
            MyBase.OnFormat(cevent)
            If (cevent.Value Is Nothing OrElse cevent.Value Is DBNull.Value) AndAlso cevent.DesiredType Is GetType(String) Then
                cevent.Value = String.Empty
            End If
        End Sub
    End Class
End Namespace
