Imports Autodesk.AutoCAD.DatabaseServices

Public Module DrawingHelpers
    ''' <summary>The short name of the drawing's insertion unit, e.g. "mm".</summary>
    Public Function GetUnitInUse(db As Database, trans As Transaction) As String
        Select Case db.Insunits
            Case UnitsValue.Millimeters : Return "mm"
            Case UnitsValue.Centimeters : Return "cm"
            Case UnitsValue.Meters : Return "m"
            Case UnitsValue.Inches : Return "in"
            Case UnitsValue.Feet : Return "ft"
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>Appends the entity to the named block table record and adds it to the transaction.</summary>
    Public Sub AddToDbAndTransaction(entity As Entity, db As Database, spaceName As String, trans As Transaction)
        Dim blockTable As BlockTable = trans.GetObject(db.BlockTableId, OpenMode.ForRead)
        Dim space As BlockTableRecord = trans.GetObject(blockTable(spaceName), OpenMode.ForWrite)
        space.AppendEntity(entity)
        trans.AddNewlyCreatedDBObject(entity, True)
    End Sub
End Module
