Imports Autodesk.AutoCAD.Runtime

Public Class Commands
    <CommandMethod("ttc_CreateTimber")>
    Public Sub CreateTimber()
        ' Opens the dialog modally; the command ends only once it closes.
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(New TimberCreationForm())
    End Sub
End Class
