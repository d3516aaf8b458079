Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives frmIS1200 as a user does: its controls and private parts are reached by name, and input
''' goes through the controls' own OnKeyDown, OnMouseDown, ... methods.
''' </summary>
Module Ui

    Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        Dim p As PropertyInfo = owner.GetType().GetProperty(name, Members)
        If p IsNot Nothing Then Return CType(p.GetValue(owner, Nothing), T)
        Return CType(owner.GetType().GetField(name, Members).GetValue(owner), T)
    End Function

    ''' <summary>
    ''' Runs a handler of the form as its control would, for controls on the hidden Factory tab.
    ''' </summary>
    Sub Handler(ByVal form As Object, ByVal name As String)
        form.GetType().GetMethod(name, Members).Invoke(form, New Object() {form, EventArgs.Empty})
    End Sub

    Sub Raise(ByVal control As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Members).Invoke(control, New Object() {e})
    End Sub

    Sub Key(ByVal control As Control, ByVal keyData As Keys)
        Raise(control, "OnKeyDown", New KeyEventArgs(keyData))
        Raise(control, "OnKeyUp", New KeyEventArgs(keyData))
    End Sub

    Sub Click(ByVal grid As SourceGrid3.Grid, ByVal row As Integer, ByVal col As Integer, ByVal button As MouseButtons)
        Dim e As New MouseEventArgs(button, 1, grid.Columns(col).Left + 5, grid.Rows(row).Top + 5, 0)
        Raise(grid, "OnMouseDown", e)
        Raise(grid, "OnMouseUp", e)
    End Sub

    Private answers As New Queue(Of DialogResult)
    Private WithEvents boxes As New Timer With {.Interval = 50}
    Private boxSeen As Date

    ''' <summary>
    ''' Answers the next message box with result. A box nobody expects is cancelled after a second,
    ''' so a job that fails with a message fails its test instead of waiting.
    ''' </summary>
    Sub Answer(ByVal result As DialogResult)
        answers.Enqueue(result)
    End Sub

    Private Sub boxes_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles boxes.Tick
        For Each f As Form In Application.OpenForms
            If f.Modal Then
                If answers.Count > 0 Then
                    f.DialogResult = answers.Dequeue()
                ElseIf boxSeen = Date.MinValue Then
                    boxSeen = Now
                ElseIf Now > boxSeen.AddSeconds(1) Then
                    f.DialogResult = DialogResult.Cancel
                End If
                Exit Sub
            End If
        Next
        boxSeen = Date.MinValue
    End Sub

    Function Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until done() Or Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>
    ''' Starts the main window as the program does; it locates the unit on the line when shown.
    ''' </summary>
    Function OpenForm() As frmIS1200
        ' My.Application signs the program in as the Windows user, and File > New takes the
        ' author from that name.
        Threading.Thread.CurrentPrincipal = New Security.Principal.WindowsPrincipal(Security.Principal.WindowsIdentity.GetCurrent())
        answers.Clear()
        boxes.Stop()
        boxes.Start()
        Dim form As New frmIS1200
        form.Show()
        Pump(Function() Part(Of ComboBox)(form, "cbPort").SelectedIndex >= 0)
        Return form
    End Function

    Function Status(ByVal form As frmIS1200) As String
        Return Part(Of ToolStripStatusLabel)(form, "ToolStripStatusLabel1").Text
    End Function

    Function SceneOf(ByVal data As IS1200_data, ByVal id As Integer) As IS1200_data.scene
        Return CType(data.scenes()(id), IS1200_data.scene)
    End Function

End Module
