Imports Autodesk.AutoCAD.DatabaseServices

Public Class DialogTests
    Private Const Drawing As String =
        "units mm" & vbLf & "layer Walls" & vbLf & "layer Timber" & vbLf & "layer Old" & vbLf & "layer Xref|Beams" & vbLf &
        "style Pine" & vbLf & "style Oak" & vbLf & "propset TimberData Timber,Wall" & vbLf & "propset WallData Wall" & vbLf &
        "pline Walls closed 0,0 200,0 200,50 0,50" & vbLf &
        "pline Walls open 0,100 200,100 200,150" & vbLf &
        "pline Timber closed 500,0 673.205,100 648.205,143.301 475,43.301" & vbLf &
        "pline Walls closed 0,300 100,300"

    <Fact>
    Public Sub OpenDialog_LoadShowsLayersStylesUnitAndRegister()
        Dim session As New Session(Drawing)
        Dim trans = session.Doc.Database.TransactionManager.StartTransaction()
        For Each id As ObjectId In CType(trans.GetObject(session.Doc.Database.LayerTableId, OpenMode.ForRead), LayerTable)
            Dim layer As LayerTableRecord = trans.GetObject(id, OpenMode.ForWrite)
            If layer.Name = "Old" Then layer.Erase()
        Next
        trans.Commit()
        Dim layers As String() = Nothing, styles As String() = Nothing, unit As String = Nothing, register As Boolean
        session.Run("ttc_CreateTimber",
                    Sub(f)
                        layers = f.LayerComboBox.Items.Cast(Of String).ToArray()
                        styles = f.StyleComboBox.Items.Cast(Of String).ToArray()
                        unit = f.UnitLabel.Text
                        register = f.RegisterButton.Visible
                        f.CloseButton.PerformClick()
                    End Sub)
        Assert.Equal({"Timber", "Walls"}, layers)
        Assert.Equal({"Oak", "Pine"}, styles)
        Assert.Equal("mm", unit)
        Assert.True(register)
        Assert.Empty(session.Messages)
    End Sub
End Class
