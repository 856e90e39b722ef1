' Stand-in for the shell's system parameter service: reads the Parameter rows of the data file.
' Written for this repository.
Imports TALMEBEX.SystemParameterController.Interface.BusinessEntities
Imports TALMEBEX.SystemParameterController.Interface.Services

Namespace TALMEBEX.ServiceStandIns

    ''' <summary>
    ''' Reads system parameters by name.
    ''' </summary>
    Friend Class SystemParameterStandIn
        Implements ISystemParameterService

        Private ReadOnly _data As StockData

        ''' <summary>Works on the parameters of data.</summary>
        Public Sub New(ByVal data As StockData)
            _data = data
        End Sub

        ''' <summary>The parameter with this name, or Nothing.</summary>
        Public Function GetSystemParameter(ByVal name As String) As cSystemParameter Implements ISystemParameterService.GetSystemParameter
            Dim parameter As XElement = _data.Root.<SystemParameters>.<Parameter>.FirstOrDefault(Function(p) p.@Name = name)
            Return If(parameter Is Nothing, Nothing, StockData.Fill(Of cSystemParameter)(parameter))
        End Function

    End Class
End Namespace
