' Stand-in for the AutoCAD editor the plug-in calls: it reads the command line from standard input
' and writes its prompts and messages to standard output.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput
    Public Enum PromptStatus
        Cancel = -5002
        [Error] = -5001
        OK = 5100
    End Enum

    Public Class SelectionFilter
        Friend ReadOnly Values As TypedValue()
        Public Sub New(values As TypedValue())
            Me.Values = values
        End Sub
    End Class

    Public Class SelectionSet
        Private ReadOnly ids As ObjectId()
        Friend Sub New(ids As ObjectId())
            Me.ids = ids
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return ids.Length
            End Get
        End Property
        Public Function GetObjectIds() As ObjectId()
            Return ids
        End Function
    End Class

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String
    End Class

    Public Class PromptPointOptions
        Public Property Message As String
        Public Property BasePoint As Point3d
        Public Property UseBasePoint As Boolean
        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptSelectionResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As SelectionSet
        ''' <summary>OK with the set, or Error when no object is in it.</summary>
        Friend Sub New(ids As ObjectId())
            If ids.Length = 0 Then Status = PromptStatus.Error : Return
            Status = PromptStatus.OK : Value = New SelectionSet(ids)
        End Sub
    End Class

    Public Class PromptPointResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As Point3d
        Friend Sub New(status As PromptStatus, value As Point3d)
            Me.Status = status : Me.Value = value
        End Sub
    End Class

    Public Class Editor
        Private ReadOnly db As Database
        Friend Implied As ObjectId() = {}
        Public Property CurrentUserCoordinateSystem As Matrix3d = Matrix3d.Identity
        Friend Sub New(db As Database)
            Me.db = db
        End Sub
        Public Function SelectImplied() As PromptSelectionResult
            Return New PromptSelectionResult(Implied)
        End Function
        Public Sub SetImpliedSelection(ids As ObjectId())
            Implied = ids
        End Sub
        ''' <summary>Takes handles separated by spaces, or "all"; keeps the entities whose DXF name (a polyline's is LWPOLYLINE, else the type name) the filter's Start names.</summary>
        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            Console.Write(options.MessageForAdding & ": ")
            Dim words = If(Console.ReadLine(), "").Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' Only filter entries with the Start code count here; entries with any other code are
            ' ignored, whereas AutoCAD applies every entry of the filter.
            Dim types = filter.Values.Where(Function(v) v.TypeCode = DxfCode.Start).Select(Function(v) CStr(v.Value))
            Dim found = db.Objects.OfType(Of Entity)().Where(
                Function(e) Not e.IsErased AndAlso types.Contains(If(TypeOf e Is Polyline, "LWPOLYLINE", e.GetType().Name), StringComparer.OrdinalIgnoreCase) AndAlso
                    (words.SequenceEqual({"all"}, StringComparer.OrdinalIgnoreCase) OrElse words.Contains(e.Handle.ToString())))
            Return New PromptSelectionResult(found.Select(Function(e) e.Id).ToArray())
        End Function
        Public Function GetPoint(message As String) As PromptPointResult
            Return GetPoint(New PromptPointOptions(message))
        End Function
        ''' <summary>Takes "x,y" or "x,y,z"; an empty line cancels, anything else asks again.</summary>
        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Do
                Console.Write(options.Message & " ")
                Dim line = Console.ReadLine()
                If String.IsNullOrWhiteSpace(line) Then Return New PromptPointResult(PromptStatus.Cancel, Nothing)
                Try
                    Return New PromptPointResult(PromptStatus.OK, Point3d.Parse(line.Trim()))
                Catch ex As FormatException
                    Console.WriteLine("Invalid point.")
                End Try
            Loop
        End Function
        Public Sub WriteMessage(message As String)
            Console.WriteLine(message)
        End Sub
    End Class
End Namespace
