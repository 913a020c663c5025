' Stand-in for the AutoCAD host program: mono AcadStandIn.exe DRAWING PLUGIN.dll reads the drawing,
' loads the plug-in's commands, runs the command names read from standard input (and the command lines
' they queue), then prints the drawing's entities.
Imports System.IO
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.Aec.DatabaseServices
Imports Autodesk.Aec.PropertyData.DatabaseServices

Public Module Host
    Public Function Main(args As String()) As Integer
        If args.Length <> 2 Then
            Console.Error.WriteLine("usage: mono AcadStandIn.exe DRAWING PLUGIN.dll")
            Return 2
        End If
        Dim doc = Open(File.ReadAllText(args(0)))
        RunCommands(Assembly.LoadFrom(args(1)))
        Console.Write(Listing(doc))
        Return 0
    End Function

    ''' <summary>
    ''' Reads a drawing, one item a line, handles numbered from 1 in file order: units mm|cm|m|in|ft,
    ''' layer NAME, clayer NAME, style NAME, propset NAME FILTER[,FILTER],
    ''' pline LAYER closed|open x,y[,z] ... It becomes the active document and the working database.
    ''' </summary>
    Public Function Open(drawing As String) As Document
        Dim db As New Database()
        Dim units As New Dictionary(Of String, UnitsValue) From {
            {"mm", UnitsValue.Millimeters}, {"cm", UnitsValue.Centimeters}, {"m", UnitsValue.Meters},
            {"in", UnitsValue.Inches}, {"ft", UnitsValue.Feet}}
        For Each line In drawing.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Dim w = line.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            If w.Length = 0 Then Continue For
            Select Case w(0)
                Case "units"
                    db.Insunits = units(w(1))
                Case "layer"
                    Dim id = db.Add(New LayerTableRecord With {.Name = w(1)})
                    db.Layers.Records.Add(id)
                    If db.Clayer.IsNull Then db.Clayer = id
                Case "clayer"
                    db.Clayer = db.Layers.Records.First(Function(id) CType(id.Obj, LayerTableRecord).Name = w(1))
                Case "style"
                    db.MassElementStyles.Add(w(1), db.Add(New MassElementStyle With {.Name = w(1)}))
                Case "propset"
                    Dim definition As New PropertySetDefinition With {.Name = w(1)}
                    definition.AppliesToFilter.AddRange(w(2).Split(","c))
                    db.PropertySetDefinitions.Add(w(1), db.Add(definition))
                Case "pline"
                    db.Add(New Polyline With {.Layer = w(1), .Closed = (w(2) = "closed"),
                           .Vertices = w.Skip(3).Select(AddressOf Point3d.Parse).ToArray()})
                Case Else
                    Throw New FormatException("Unknown drawing item: " & line)
            End Select
        Next
        Dim doc As New Document(db)
        Core.Application.DocumentManager.MdiActiveDocument = doc
        HostApplicationServices.WorkingDatabase = db
        Return doc
    End Function

    ''' <summary>Runs the plug-in's commands by name until standard input ends; queued command lines run first.</summary>
    Public Sub RunCommands(plugin As Assembly)
        Dim commands = (From t In plugin.GetTypes() From m In t.GetMethods()
                        Let a = m.GetCustomAttribute(Of CommandMethodAttribute)() Where a IsNot Nothing).
                        ToDictionary(Function(c) c.a.GlobalName, Function(c) c.m, StringComparer.OrdinalIgnoreCase)
        Dim queue = Core.Application.DocumentManager.MdiActiveDocument.Queue
        Do
            Console.Write("Command: ")
            Dim name As String
            If queue.Count > 0 Then
                name = queue.Dequeue()
                Console.WriteLine(name)
            Else
                name = Console.ReadLine()
                If name Is Nothing Then Exit Do
            End If
            name = name.Trim()
            Dim method As MethodInfo = Nothing
            If name = "" Then Continue Do
            If Not commands.TryGetValue(name, method) Then
                Console.WriteLine("Unknown command """ & name & """.")
                Continue Do
            End If
            Try
                method.Invoke(If(method.IsStatic, Nothing, Activator.CreateInstance(method.DeclaringType)), Nothing)
            Catch ex As TargetInvocationException
                Console.WriteLine(ex.InnerException.Message)
            End Try
        Loop
        Console.WriteLine()
    End Sub

    ''' <summary>One line for each entity not erased, with its handle; the implied selection is marked.</summary>
    Public Function Listing(doc As Document) As String
        Dim text As New Text.StringBuilder()
        For Each e In doc.Database.Objects.OfType(Of Entity)().Where(Function(o) Not o.IsErased)
            text.Append(e.Handle & " " & e.Describe())
            If doc.Editor.Implied.Contains(e.Id) Then text.Append(" selected")
            text.AppendLine()
        Next
        Return text.ToString()
    End Function
End Module
