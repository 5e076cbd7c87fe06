' The program keeps its settings and scratch files in the working directory, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gives each test a fresh temporary working directory and its own culture, and the form as the program makes and shows it.
''' </summary>
Public MustInherit Class InTempDir
    Implements IDisposable
    Protected ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly OldDir As String = Environment.CurrentDirectory
    Private ReadOnly OldCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Protected Sub New()
        Directory.CreateDirectory(WorkDir)
        Environment.CurrentDirectory = WorkDir
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each open In Application.OpenForms.Cast(Of Form)().ToArray()
            open.Dispose()
        Next
        Environment.CurrentDirectory = OldDir
        Threading.Thread.CurrentThread.CurrentCulture = OldCulture
        Directory.Delete(WorkDir, True)
    End Sub

    Protected Shared Function ShownForm() As frmMain
        Dim form As New frmMain()
        form.Show()
        Return form
    End Function

    Protected Shared Function Run(form As frmMain, method As String, ParamArray args() As Object) As Object
        Return GetType(frmMain).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, args)
    End Function

    ''' <summary>
    ''' Accepts each modal dialog that the action opens, first typing the answer into its text box where it has one.
    ''' </summary>
    Protected Shared Sub Answering(answer As String, action As Action)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    Dim dialog = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(open) open.Modal AndAlso open.Visible)
                    If dialog Is Nothing Then Return
                    For Each box In dialog.Controls.OfType(Of TextBox)()
                        box.Text = answer
                    Next
                    CType(dialog.AcceptButton, Button).PerformClick()
                End Sub
            timer.Start()
            action()
        End Using
    End Sub
End Class
