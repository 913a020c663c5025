' Stand-in for the AutoCAD application the plug-in calls: the active document, system variables,
' the COM zoom object (it prints the new view; nothing is drawn), modal dialogs and the runtime's
' command attribute and exception.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices
    Public Class Document
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As Editor
        Friend ReadOnly Queue As New Queue(Of String)
        Friend Sub New(db As Database)
            Database = db : Editor = New Editor(db)
        End Sub
        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return Database.TransactionManager
            End Get
        End Property
        ''' <summary>Queues the command lines; the host runs them after the current command.</summary>
        Public Sub SendStringToExecute(command As String, activate As Boolean, wrapUpInactiveDoc As Boolean, echoCommand As Boolean)
            For Each line In command.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Queue.Enqueue(line)
            Next
        End Sub
    End Class

    Public Class DocumentCollection
        Public Property MdiActiveDocument As Document
    End Class

    Public NotInheritable Class Application
        Public Shared ReadOnly Property AcadApplication As Object = New ZoomView()
        Public Shared Function ShowModalDialog(form As Form) As DialogResult
            Return form.ShowDialog()
        End Function
    End Class

    ''' <summary>The view of the drawing: a centre and a height, printed whenever it changes.</summary>
    Public Class ZoomView
        Private centerX, centerY, height As Double
        Public Sub ZoomWindow(lowerLeft As Double(), upperRight As Double())
            centerX = (lowerLeft(0) + upperRight(0)) / 2 : centerY = (lowerLeft(1) + upperRight(1)) / 2
            height = Math.Max(upperRight(1) - lowerLeft(1), upperRight(0) - lowerLeft(0))
            Print()
        End Sub
        ''' <summary>
        ''' The scale type is ignored here and the height is always divided by the scale, whereas
        ''' AutoCAD's scale type picks absolute or relative zooming.
        ''' </summary>
        Public Sub ZoomScaled(scale As Double, scaleType As Integer)
            height /= scale
            Print()
        End Sub
        Private Sub Print()
            Console.WriteLine("View: centre (" & Geometry.Point3d.Num(centerX) & "," & Geometry.Point3d.Num(centerY) & "), height " & Geometry.Point3d.Num(height))
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.ApplicationServices.Core
    Public NotInheritable Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection()
        ''' <summary>
        ''' Only FILEDIA exists here until a name is set, so reading any other name throws
        ''' KeyNotFoundException, unlike AutoCAD, which knows all its system variables.
        ''' </summary>
        Private Shared ReadOnly variables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"FILEDIA", 1}}
        Public Shared Function GetSystemVariable(name As String) As Object
            Return variables(name)
        End Function
        Public Shared Sub SetSystemVariable(name As String, value As Object)
            variables(name) = value
        End Sub
    End Class
End Namespace

Namespace Autodesk.AutoCAD.Runtime
    <AttributeUsage(AttributeTargets.Method)>
    Public Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public Sub New(globalName As String)
            Me.GlobalName = globalName
        End Sub
    End Class

    Public Class Exception
        Inherits System.Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
