' Stand-in for the product's shell: its start command. Written for this repository.

''' <summary>
''' The shell's entry point.
''' </summary>
Public Module Program

    ''' <summary>
    ''' args(0): the user ID to sign in as (required); args(1): another data file (optional).
    ''' Exit code 2 without a user, 1 for an unknown user, else 0 once the main window closes.
    ''' </summary>
    Public Function Main(ByVal args As String()) As Integer
        If args.Length < 1 Then
            Console.Error.WriteLine("Usage: Shell.exe <userID> [dataFile]")
            Return 2
        End If
        Application.EnableVisualStyles()
        Dim workItem As Microsoft.Practices.CompositeUI.WorkItem
        Try
            workItem = ShellSetup.CreateRootWorkItem(args(0), If(args.Length > 1, args(1), Nothing))
        Catch ex As ArgumentException
            Console.Error.WriteLine("Cannot sign in as '" & args(0) & "': " & ex.Message)
            Return 1
        End Try
        Application.Run(New ShellForm(workItem))
        Return 0
    End Function

End Module
