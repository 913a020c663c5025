Imports Autodesk.AutoCAD.ApplicationServices

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens a drawing in the stand-in host and runs the command line on it as a user would: the input
''' holds the command names and the editor's answers, and each step is played on the open dialog in
''' turn. Message boxes are closed and their texts kept.
''' </summary>
Friend Class Session
    Public ReadOnly Doc As Document
    Public ReadOnly Messages As New List(Of String)
    Public Output As String
    ''' <summary>FILEDIA as it was each time a line of input was read.</summary>
    Public ReadOnly FilediaAtRead As New List(Of Object)

    Public Sub New(drawing As String)
        Doc = Host.Open(drawing)
        StartSession()
    End Sub

    ''' <summary>A new session of the plug-in, apart so that SelectionState starts only once a document is open.</summary>
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Sub StartSession()
        SelectionState.SelectionResult = Doc.Editor.SelectImplied()
        SelectionState.ObjectCount = 0
        SelectionState.PolyCount = 0
        Global.TimberTool.My.MySettings.Default.Reset()
    End Sub

    ''' <summary>Returns the printed drawing; a dialog still open when the steps run out is closed and noted.</summary>
    Public Function Run(input As String, ParamArray steps As Action(Of TimberCreationForm)()) As String
        Dim pending As New Queue(Of Action(Of TimberCreationForm))(steps)
        Dim busy = False
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick,
            Sub()
                Dim forms = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                Dim box = forms.FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                Dim dialog = forms.OfType(Of TimberCreationForm)().FirstOrDefault(Function(f) f.Visible)
                If box IsNot Nothing Then
                    Messages.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
                    box.Close()
                ElseIf dialog IsNot Nothing AndAlso Not busy Then
                    busy = True
                    Dim nextStep As Action(Of TimberCreationForm) = AddressOf CloseLeftOpen
                    If pending.Count > 0 Then nextStep = pending.Dequeue()
                    dialog.BeginInvoke(Sub()
                                           nextStep(dialog)
                                           busy = False
                                       End Sub)
                End If
            End Sub
        Dim out As New StringWriter()
        Console.SetIn(New CommandLine(input, FilediaAtRead))
        Console.SetOut(out)
        timer.Start()
        Try
            Host.RunCommands(GetType(Commands).Assembly)
        Finally
            timer.Dispose()
            Console.SetOut(New StreamWriter(Console.OpenStandardOutput()) With {.AutoFlush = True})
        End Try
        Output = out.ToString()
        Return Host.Listing(Doc)
    End Function

    Private Sub CloseLeftOpen(dialog As TimberCreationForm)
        Messages.Add("dialog left open")
        dialog.Close()
    End Sub

    Private Class CommandLine
        Inherits StringReader
        Private ReadOnly filedia As List(Of Object)
        Public Sub New(input As String, filedia As List(Of Object))
            MyBase.New(input)
            Me.filedia = filedia
        End Sub
        Public Overrides Function ReadLine() As String
            filedia.Add(Core.Application.GetSystemVariable("FILEDIA"))
            Return MyBase.ReadLine()
        End Function
    End Class
End Class
