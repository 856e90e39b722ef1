Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.Shell

''' <summary>
''' Runs the shell as the program does (ShellSetup and ShellForm) on the tests' own data file,
''' and drives it the way a user would.
''' </summary>
Friend Module Ui

    ''' <summary>Runs body on its own STA thread and rethrows what it threw.</summary>
    Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Thread(Sub()
                                     Try
                                         body()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then
            ExceptionDispatchInfo.Capture(failure).Throw()
        End If
    End Sub

    ''' <summary>The root WorkItem of the last shell opened.</summary>
    Property WorkItem As Microsoft.Practices.CompositeUI.WorkItem

    ''' <summary>Signs user in on the tests' data file and shows the main window.</summary>
    Function OpenShell(ByVal user As String) As ShellForm
        WorkItem = ShellSetup.CreateRootWorkItem(user, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TestData.xml"))
        Dim shell As New ShellForm(WorkItem)
        shell.Show()
        Application.DoEvents()
        Return shell
    End Function

    ''' <summary>Chooses a node of the navigation tree, as a click does.</summary>
    Sub Choose(ByVal shell As ShellForm, ByVal nodeText As String)
        Dim tree As TreeView = shell.Controls.OfType(Of TreeView)().First()
        Dim nodes As IEnumerable(Of TreeNode) = tree.Nodes.Cast(Of TreeNode)()
        tree.SelectedNode = nodes.Concat(nodes.SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)())).First(Function(n) n.Text = nodeText)
        Application.DoEvents()
    End Sub

    ''' <summary>The screen the workspace shows.</summary>
    Function Screen(Of T As Control)(ByVal shell As ShellForm) As T
        Return TryCast(shell.Controls.OfType(Of ScreenWorkspace)().First().ActiveSmartPart, T)
    End Function

    ''' <summary>The presenter the screen was built with.</summary>
    Function PresenterOf(Of T)(ByVal view As Form) As T
        Return CType(view.GetType().GetField("_presenter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(view), T)
    End Function

    ''' <summary>Clicks a navigator button ("&lt;", "&gt;" or "Edit") of the screen.</summary>
    Sub Navigate(ByVal view As Form, ByVal buttonText As String)
        NavigatorButton(view, buttonText).PerformClick()
        Application.DoEvents()
    End Sub

    Function NavigatorButton(ByVal view As Form, ByVal buttonText As String) As Button
        Dim navigator As NavigatorUserControl = view.Controls.OfType(Of NavigatorUserControl)().First()
        Return navigator.Controls(0).Controls.OfType(Of Button)().First(Function(b) b.Text = buttonText)
    End Function

    ''' <summary>Clicks the Save task on the shell's tool strip.</summary>
    Sub ClickSave(ByVal shell As ShellForm)
        shell.Controls.OfType(Of ToolStrip)().First(Function(t) Not TypeOf t Is StatusStrip).Items("Save").PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The texts the shell's message list shows.</summary>
    Function Messages(ByVal shell As ShellForm) As String()
        Return shell.Controls.OfType(Of MessageListWorkspace)().First().Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>Types text into a text box and leaves it, as a user does.</summary>
    Sub Enter(ByVal box As TextBox, ByVal text As String)
        box.Focus()
        box.Text = text
        box.DataBindings(0).WriteValue()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Answers the next message box with answer, and returns its text through the list given.
    ''' </summary>
    Sub Answer(ByVal answer As DialogResult, Optional ByVal shown As List(Of String) = Nothing)
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                   If box IsNot Nothing Then
                                       timer.Stop()
                                       If shown IsNot Nothing Then
                                           shown.Add(String.Join(" ", box.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                       End If
                                       box.DialogResult = answer
                                   End If
                               End Sub
        timer.Start()
    End Sub

End Module
