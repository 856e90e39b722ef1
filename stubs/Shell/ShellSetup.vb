' Stand-in for the product's shell: builds the root WorkItem with its services and loads the
' module's start. Written for this repository.
Imports Microsoft.Practices.CompositeUI
Imports TALMEBEX.Infrastructure.Interface.Services
Imports TALMEBEX.Infrastructure.Library.EntityTranslators
Imports TALMEBEX.LAClinicFIStockInventory
Imports TALMEBEX.ServiceStandIns

''' <summary>
''' Builds the root WorkItem as the shell does at start; the tests reuse it.
''' </summary>
Public NotInheritable Class ShellSetup

#Region "Constructor"
    Private Sub New()
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' A new root WorkItem holding the translator service and the stand-in services, with
    ''' userID signed in (an unknown user throws ArgumentException) and the module's start loaded.
    ''' dataFile replaces the default data file when given.
    ''' </summary>
    Public Shared Function CreateRootWorkItem(ByVal userID As String, Optional ByVal dataFile As String = Nothing) As WorkItem
        Dim workItem As New WorkItem()
        workItem.Services.Add(Of IEntityTranslatorService)(New EntityTranslatorService())
        StandInServices.AddTo(workItem, userID, dataFile)
        workItem.Items.AddNew(Of LAClinicFIStockInventoryModuleInit)().Load()
        Return workItem
    End Function
#End Region

End Class
