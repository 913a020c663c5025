' Turns closed lightweight polylines into extruded AEC mass elements through a dialog.
' ButtonAdd_Click prompts for polylines and keeps the selection and its count in SelectionState,
' which Load and ButtonOK_Click read back. For each closed polyline, ButtonOK_Click turns it so a
' picked axis or its longer first edge lies along the plane's X axis, builds a mass element
' centred on the turned extents, and then turns both back. Load fills the layer and style lists
' from the drawing and restores the last choices from My.Settings, which ButtonOK_Click writes
' back before closing. Style ids stay in ar_ObjectId, matched to StyleComboBox by index.
Imports Autodesk.Aec.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime


Partial Public Class TimberCreationForm
    ''' <summary>
    ''' Style ObjectIds, in the same order as the StyleComboBox items, so an item's index is also
    ''' its array index. Load fills the last slot and then grows the array by one, so it always ends
    ''' with one unused slot. StyleComboBox must stay an unsorted drop-down list, or the indices
    ''' stop matching.
    ''' </summary>
    Private ar_ObjectId(0) As ObjectId

    ''' <summary>
    ''' Asks for objects and keeps the result in SelectionState, so ButtonOK_Click processes this
    ''' selection even after the dialog has been reopened, and Load can show its count.
    ''' </summary>
    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles AddButton.Click
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.
            Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' A single DXF type filter (group code 0) limits picking to LWPOLYLINE entities, which is
        ' why ButtonOK_Click can expect every picked object to be a Polyline.
        Dim aucTypeValue(0) As TypedValue
        aucTypeValue(0) = New TypedValue(DxfCode.Start, "LWPOLYLINE")
        Dim sfFilter As New SelectionFilter(aucTypeValue)
        SelectionState.SelectionResult = ed.SelectImplied
        Dim oSelectopts = New PromptSelectionOptions()
        oSelectopts.MessageForAdding = "Add objects"
        SelectionState.SelectionResult = ed.GetSelection(oSelectopts, sfFilter)
        ' A cancelled or empty prompt leaves ObjectCount at 0, and the label below then reads "No
        ' objects selected.".
        If SelectionState.SelectionResult.Status = PromptStatus.OK Then
            SelectionState.ObjectCount = SelectionState.SelectionResult.Value.Count
        Else
            SelectionState.ObjectCount = 0
        End If
        If SelectionState.ObjectCount = 0 Then
            ObjectsSelectedLabel.Text = "No objects selected."
        ElseIf SelectionState.ObjectCount = 1 Then
            ObjectsSelectedLabel.Text = "1 object selected."
        Else
            ObjectsSelectedLabel.Text = SelectionState.ObjectCount.ToString _
            & " objects selected."
        End If
    End Sub

    ''' <summary>
    ''' Reads and checks the dialog inputs, processes each closed polyline in one transaction,
    ''' leaves the new mass elements as the implied selection, then saves the settings and closes
    ''' the form.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) _
        Handles OkButton.Click
        'get Inputs from user
        SelectionState.BooleanPromptAxis = PromptAxisCheckBox.Checked
        SelectionState.BooleanAdditionalProperties = AddPropSetCheckBox.Checked
        SelectionState.BooleanErase2DObjects = Erase2DCheckBox.Checked
        SelectionState.BooleanInheritLayer = InheritLayerCheckBox.Checked
        ' TryParse writes the parsed value into SelectionState; if the text is not numeric, the
        ' handler returns with the form still open and nothing saved.
        If Double.TryParse(ExtrusionDepthTextBox.Text,
                           SelectionState.DoubleExtrusionDepth) Then
            SelectionState.DoubleExtrusionDepth = ExtrusionDepthTextBox.Text
        Else
            MessageBox.Show("Extrusion depth must be numeric only.")
            Exit Sub
        End If
        ' Both lists must be filled even when InheritLayerCheckBox is checked, although the layer
        ' choice is then ignored.
        If StyleComboBox.Text = "" Then
            MessageBox.Show("Please select a mass element style")
            Exit Sub
        ElseIf LayerComboBox.Text = "" Then
            MessageBox.Show("Please select a layer")
            Exit Sub
        End If

        'Execute for Objectsbelow

        Dim vertex1, vertex2, vertex01 As Point3d
        Dim oTargetDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = oTargetDoc.Editor
        Dim db As Database = HostApplicationServices.WorkingDatabase
        '|Check whether objects are selected or not

        Dim angle As Double
        ' When there is no usable selection, only the message is shown; the settings are still
        ' saved and the form closes.
        If SelectionState.SelectionResult.Status <> PromptStatus.OK Then
            MessageBox.Show("No 2D Profile Objects selected.")
        Else
            Dim sColl As ObjectIdCollection = New ObjectIdCollection()
            Dim acTrans As Transaction =
                   oTargetDoc.TransactionManager.StartTransaction()
            Try
                Dim oaIds() As ObjectId = SelectionState.SelectionResult.Value.GetObjectIds()
                For Each oId As ObjectId In oaIds
                    ' Every selected object is opened for write, because the polyline is rotated,
                    ' restored and may be erased.
                    Dim oObj As Entity = acTrans.GetObject(oId, OpenMode.ForWrite)
                    If TypeOf oObj Is Polyline Then
                        Dim acPoly As Polyline
                        acPoly = oObj
                        ' Open polylines are skipped: only closed ones are counted and turned into
                        ' profiles.
                        If acPoly.Closed = True Then
                            ' PolyCount builds up in SelectionState across closed polylines, and
                            ' the demo limit below is tested against it.
                            SelectionState.PolyCount = SelectionState.PolyCount + 1

                            'find out how many Polylines do we have
                            'check for activationstatus
                            Dim thrialString As String = LicenseHost.myActivator.Licensed(False, False, True)
                            ' Once the count passes 10 without activation, the loop stops: the
                            ' mass elements already built are still selected and committed, and
                            ' the UCS has not yet been changed for this polyline.
                            If SelectionState.PolyCount > 10 And thrialString <> "Activation Successful." Then
                                Dim aMsg = "In Demo mode only 10 profiles will be processed! Try the subscription version to remove the limits."
                                MsgBox(aMsg)
                                oObj.Dispose()
                                Exit For
                            End If

                            Dim RotationMatrix As Matrix3d

                            'deactivate UCS for performing 
                            'matrix operations
                            Dim oldcUCS = ed.CurrentUserCoordinateSystem
                            ' With the identity UCS, picked points and the
                            ' TransformBy(UCS.Inverse) calls below give WCS values. The UCS is put
                            ' back at the end of each profile or when a pick is cancelled.
                            ed.CurrentUserCoordinateSystem = Matrix3d.Identity

                            ' Axis mode: the user picks a base point and a direction, and the
                            ' polyline is turned about the base point so that this axis lies along
                            ' its plane's X direction.
                            If SelectionState.BooleanPromptAxis = True Then
                                ' Using AutoCAD COM API's to interact with AutoCAD
                                Dim acadApp As Object
                                acadApp = Autodesk.AutoCAD.ApplicationServices.
                                    Application.AcadApplication

                                ' The COM application object is late bound; it zooms to the
                                ' polyline's extents and then scales the view by 0.3 so the
                                ' profile is seen with its surroundings while points are picked.
                                acadApp.ZoomWindow(acPoly.GeometricExtents.
                                        MinPoint.ToArray(), acPoly.
                                        GeometricExtents.MaxPoint.ToArray())

                                acadApp.ZoomScaled(0.3, 2)
                                acadApp = Nothing

                                acPoly.Highlight()
                                Dim FILEDIAvalue As Short = 0
                                ' FILEDIA is switched off only while the two points are picked,
                                ' and its old value is written back after the direction pick
                                ' or when either pick is cancelled.
                                If Autodesk.AutoCAD.ApplicationServices.
                                    Core.Application.GetSystemVariable("FILEDIA") = 1 _
                                    Then
                                    FILEDIAvalue = 1
                                    Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("FILEDIA", 0)
                                End If

                                Dim Prbase As PromptPointResult = ed.GetPoint("Pick base point: ")

                                ' A cancelled pick leaves the whole method, so the settings are
                                ' not saved and the form stays open; the Finally block still
                                ' disposes the transaction.
                                If Prbase.Status <> PromptStatus.OK Then
                                    Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("FILEDIA", FILEDIAvalue)
                                    acPoly.Unhighlight()
                                    ed.CurrentUserCoordinateSystem = oldcUCS
                                    Exit Sub
                                End If

                                ' Using the base point draws a rubber-band line from it while the
                                ' direction is picked.
                                Dim Prdir As PromptPointOptions = New PromptPointOptions("Pick the direction")

                                Prdir.BasePoint = Prbase.Value
                                Prdir.UseBasePoint = True

                                Dim Prctd As PromptPointResult = ed.GetPoint(Prdir)
                                If Prctd.Status <> PromptStatus.OK Then
                                    Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("FILEDIA", FILEDIAvalue)
                                    acPoly.Unhighlight()
                                    ed.CurrentUserCoordinateSystem = oldcUCS
                                    Exit Sub
                                End If

                                Autodesk.AutoCAD.ApplicationServices.Core.Application.SetSystemVariable("FILEDIA", FILEDIAvalue)

                                vertex1 = Prbase.Value.TransformBy(ed.
                                        CurrentUserCoordinateSystem.Inverse())
                                vertex2 = Prctd.Value.TransformBy(ed.
                                        CurrentUserCoordinateSystem.Inverse())
                                acPoly.Unhighlight()
                                ' The vector points from the direction point back to the base
                                ' point, and its angle in the polyline's plane is the amount to
                                ' undo, e.g. 30 degrees gives a rotation of -30 degrees about
                                ' vertex1.
                                Dim PVect As Vector3d = vertex1 - vertex2
                                angle = PVect.AngleOnPlane(acPoly.GetPlane())
                                RotationMatrix = Matrix3d.
                                        Rotation(-angle, acPoly.Ecs.CoordinateSystem3d.Zaxis,
                                        vertex1)

                                acPoly.TransformBy(RotationMatrix)

                            End If


                            ' Always True, so which orientation runs depends only on
                            ' BooleanPromptAxis.
                            Dim ExecuteStandardOrientation = True
                            If SelectionState.BooleanPromptAxis = False And ExecuteStandardOrientation = True Then
                                ' Default mode uses the first three vertices, so it needs a
                                ' polyline with at least three of them.
                                vertex01 = acPoly.GetPoint3dAt(0).
                                        TransformBy(ed.CurrentUserCoordinateSystem.
                                        Inverse())

                                Dim vertex02 = acPoly.GetPoint3dAt(1).
                                        TransformBy(ed.CurrentUserCoordinateSystem.
                                        Inverse())

                                Dim vertex03 = acPoly.GetPoint3dAt(2).
                                        TransformBy(ed.CurrentUserCoordinateSystem.
                                        Inverse())

                                Dim Line01 As New LineSegment3d(vertex01, vertex02)
                                Dim Line02 As New LineSegment3d(vertex02, vertex03)

                                ' The longer of the first two edges sets the orientation. For
                                ' edges of 200 and 100 the first is used, with vertex02 as pivot;
                                ' if they are equal, the second edge and vertex03 are used.
                                ' vertex01 then holds the pivot for the rotation back.
                                If Line01.Length > Line02.Length Then
                                    Dim PVect As Vector3d = vertex02 - vertex01
                                    angle = PVect.AngleOnPlane(acPoly.GetPlane())
                                    RotationMatrix = Matrix3d.
                                        Rotation(-angle, acPoly.Ecs.CoordinateSystem3d.Zaxis,
                                        vertex02)
                                    acPoly.TransformBy(RotationMatrix)
                                    vertex01 = vertex02
                                Else
                                    Dim PVect As Vector3d = vertex03 - vertex02
                                    angle = PVect.AngleOnPlane(acPoly.GetPlane())
                                    RotationMatrix = Matrix3d.
                                        Rotation(-angle, acPoly.Ecs.CoordinateSystem3d.Zaxis,
                                        vertex03)
                                    acPoly.TransformBy(RotationMatrix)
                                    vertex01 = vertex03
                                End If
                            End If
                            'find out the corners
                            Dim PointMax As Point3d = acPoly.GeometricExtents.MaxPoint
                            Dim PointMin As Point3d = acPoly.GeometricExtents.MinPoint
                            ' Midpoint of the extents, e.g. min (0,0,0) and max (200,100,0) give
                            ' (100,50,0), which becomes the mass element's location.
                            Dim CenterInsertX As Double = (PointMax.X - PointMin.X) / 2 _
                            + PointMin.X
                            Dim CenterInsertY As Double = (PointMax.Y - PointMin.Y) / 2 _
                            + PointMin.Y
                            Dim CenterInsertZ As Double = (PointMax.Z - PointMin.Z) / 2 _
                            + PointMin.Z

                            Dim InsertPoint As New Point3d(CenterInsertX, CenterInsertY, CenterInsertZ)

                            ' Create the mass element
                            Dim acProfile As Profile
                            acProfile = Profile.CreateFromEntity(acPoly, Matrix3d.Identity)
                            Dim acMassElem As Autodesk.Aec.DatabaseServices.MassElement
                            acMassElem =
                                Autodesk.Aec.DatabaseServices.MassElement.Create(Autodesk.Aec.DatabaseServices.ShapeType.Extrusion, acProfile)
                            acMassElem.Normal = acPoly.Normal
                            acMassElem.Location = InsertPoint

                            ' The height is always positive: a depth of -100 gives a height of
                            ' 100, and the element is moved by -100 along world Z further down.
                            If SelectionState.DoubleExtrusionDepth >= 0 Then
                                acMassElem.Height = SelectionState.DoubleExtrusionDepth
                            Else
                                acMassElem.Height = -SelectionState.DoubleExtrusionDepth
                            End If

                            'now change the new MasselementStyle!!!
                            acMassElem.StyleId = ar_ObjectId(StyleComboBox.SelectedIndex)

                            ' The layer name comes from the polyline or from the combo box; the
                            ' polyline keeps its own layer in both cases.
                            If SelectionState.BooleanInheritLayer = True Then
                                acMassElem.Layer = acPoly.Layer
                            Else
                                acMassElem.Layer = LayerComboBox.Text
                            End If

                            ' Turning by +angle about the same pivot undoes the alignment, so the
                            ' mass element ends up where the original polyline lay.
                            If SelectionState.BooleanPromptAxis = True Then
                                RotationMatrix = Matrix3d.Rotation(angle, acPoly.
                                    Ecs.CoordinateSystem3d.Zaxis, vertex1)
                                acMassElem.TransformBy(RotationMatrix)
                            End If

                            If ExecuteStandardOrientation = True And SelectionState.BooleanPromptAxis =
                            False Then
                                RotationMatrix = Matrix3d.Rotation(angle, acPoly.Ecs.
                                    CoordinateSystem3d.Zaxis, vertex01)
                                acMassElem.TransformBy(RotationMatrix)
                            End If

                            If SelectionState.DoubleExtrusionDepth < 0 Then
                                ' The move runs along world Z, not along the polyline's normal,
                                ' and comes after the rotation back.
                                Dim MoveMatrix As Matrix3d = Matrix3d.Displacement(New Vector3d(0, 0, SelectionState.DoubleExtrusionDepth))
                                acMassElem.TransformBy(MoveMatrix)
                            End If

                            AddToDbAndTransaction(acMassElem, db, BlockTableRecord.ModelSpace, acTrans)

                            ' The ids collected here become the implied selection once the loop
                            ' ends.
                            sColl.Add(acMassElem.Id)

                            ' Property sets are attached inside a nested transaction; only
                            ' definitions whose AppliesToFilter list contains "Timber" are added.
                            If SelectionState.BooleanAdditionalProperties = True Then
                                Dim acMasselement As Entity = acTrans.GetObject(acMassElem.Id, OpenMode.ForWrite)

                                Dim oTrans As Transaction = db.TransactionManager.StartTransaction
                                Try
                                    Dim oPDefs As New Autodesk.Aec.PropertyData.DatabaseServices.DictionaryPropertySetDefinitions(db)

                                    For Each oItem As ObjectId In oPDefs.Records
                                        Dim oPSDef As Autodesk.Aec.PropertyData.DatabaseServices.PropertySetDefinition = oTrans.GetObject(oItem, OpenMode.ForRead)

                                        If oPSDef.AppliesToFilter.Contains("Timber") Then

                                            Autodesk.Aec.PropertyData.DatabaseServices.PropertyDataServices.AddPropertySet(acMassElem, oPSDef.Id)
                                        End If

                                    Next
                                    oTrans.Commit()
                                Catch ex As ApplicationException
                                    ' A failure here aborts only the nested transaction and shows
                                    ' its message, so the mass element is still kept by the outer
                                    ' transaction.
                                    oTrans.Abort()
                                    MessageBox.Show(ex.Message)
                                Finally
                                    oTrans.Dispose()
                                End Try
                            End If

                            ' The polyline gets the same rotation back, so it returns to its
                            ' original orientation whether it is kept or erased below.
                            If SelectionState.BooleanPromptAxis = True Then
                                RotationMatrix = Matrix3d.Rotation(angle, acPoly.
                                    Ecs.CoordinateSystem3d.Zaxis, vertex1)
                                acPoly.TransformBy(RotationMatrix)
                            End If

                            If ExecuteStandardOrientation = True And SelectionState.BooleanPromptAxis =
                            False Then
                                RotationMatrix = Matrix3d.Rotation(angle, acPoly.Ecs.
                                    CoordinateSystem3d.Zaxis, vertex01)
                                acPoly.TransformBy(RotationMatrix)
                            End If

                            If SelectionState.BooleanErase2DObjects = True Then
                                acPoly.Erase()
                            End If

                            ed.CurrentUserCoordinateSystem = oldcUCS
                        End If

                    End If
                    oObj.Dispose()
                Next
                ' For an empty collection the upper bound is -1, which gives a zero-length array,
                ' so the implied selection is cleared.
                Dim newElementIds(sColl.Count - 1) As ObjectId
                sColl.CopyTo(newElementIds, 0)
                ed.SetImpliedSelection(newElementIds)
                acTrans.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ed.WriteMessage(ex.Message)
                acTrans.Abort()
            Finally
                ' Disposing a transaction that was not committed (a cancelled pick, any other
                ' error) aborts it.
                acTrans.Dispose()
            End Try
        End If

        ' The settings are written only after a finished or empty run; the early exits above skip
        ' this.
        My.Settings.MassElementStyle = StyleComboBox.Text
        My.Settings.AddPropSet = AddPropSetCheckBox.Checked
        My.Settings.Erase2D = Erase2DCheckBox.Checked
        My.Settings.ExtrusionDepth = ExtrusionDepthTextBox.Text
        My.Settings.Layer = LayerComboBox.Text
        My.Settings.InheritLayer = InheritLayerCheckBox.Checked
        My.Settings.Save()

        Me.Close()
    End Sub

    'Function to calculate angle with positive value from 0 to 2 Pi
    Private Function angleFrom2Points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        ' Gives the direction angle from (x1,y1) to (x2,y2) in the range 0 to 2 Pi.
        Dim Angle As Double
        ' A vertical direction is handled first, which keeps the division below from dividing by
        ' zero. Equal points fall through here and give Pi/2.
        If x2 = x1 Then
            If y1 > y2 Then
                Angle = Math.PI * 3 / 2
            Else
                Angle = Math.PI / 2
            End If
        ElseIf y2 = y1 Then
            If x1 > x2 Then
                Angle = Math.PI
            Else
                Angle = 0
            End If
        Else
            ' Atan alone gives -Pi/2 to Pi/2. For (0,0) to (-1,-1) it gives Pi/4 and adding Pi
            ' gives 5Pi/4; for (0,0) to (1,-1) it gives -Pi/4 and adding 2Pi gives 7Pi/4.
            Angle = Math.Atan((y2 - y1) / (x2 - x1))
            If x2 - x1 < 0 And y2 - y1 > 0 Then
                Angle = Angle + Math.PI
            ElseIf x2 - x1 < 0 And y2 - y1 < 0 Then
                Angle = Angle + Math.PI
            ElseIf x2 - x1 > 0 And y2 - y1 < 0 Then
                Angle = Angle + Math.PI * 2
            End If
        End If
        Return Angle
    End Function

    ''' <summary>
    ''' Hides the form, queues the ttc_CreateTimber command on the active document, then closes the
    ''' form. The queued command runs once control returns to AutoCAD.
    ''' </summary>
    Private Sub ButtonCreate_Click(sender As Object, e As EventArgs) Handles CreateButton.Click
        Me.Hide()
        Dim oTargetDoc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        oTargetDoc.SendStringToExecute("ttc_CreateTimber" & vbCrLf, False, False, False)
        Me.Close()
    End Sub

    Private Sub LabelAbmessungen_Click(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Sets up the dialog: license state, selection count, unit label, layer list, style list, then
    ''' the saved choices from My.Settings.
    ''' </summary>
    Private Sub TimberCreationForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim db As Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database

        ' The register button shows only when the license check does not return the success text.
        Dim thrialS As String = LicenseHost.myActivator.Licensed(False, False, False)
        If thrialS = "Activation Successful." Then
            RegisterButton.Visible = False
        Else
            RegisterButton.Visible = True
        End If

        ' Shows the count left by an earlier ButtonAdd_Click, so reopening the dialog keeps the
        ' selection.
        If SelectionState.ObjectCount = 0 Then
            ObjectsSelectedLabel.Text = "No objects selected."
        ElseIf SelectionState.ObjectCount = 1 Then
            ObjectsSelectedLabel.Text = "1 object selected."
        Else
            ObjectsSelectedLabel.Text = SelectionState.ObjectCount.ToString _
            & " objects selected."
        End If

        'get Unit Use from Info in Drawing file
        ExtrusionDepthTextBox.Text = 100
        Dim transMgr As Autodesk.AutoCAD.DatabaseServices.TransactionManager = db.TransactionManager
        Dim acTrans As Transaction = transMgr.StartTransaction()
        UnitLabel.Text = GetUnitInUse(db, acTrans)

        'Load Layers from drawing file into Form
        'Open the Layer table for read
        Dim acLyrTbl As LayerTable
        ' Layers are opened for read even on locked layers, and erased records are skipped.
        acLyrTbl = transMgr.GetObject(db.LayerTableId, OpenMode.ForRead, False, True)
        For Each acObjId As ObjectId In acLyrTbl
            If acObjId.IsErased = False Then
                Dim acLyrTblRec As LayerTableRecord
                acLyrTblRec = transMgr.GetObject(acObjId, OpenMode.ForRead, False, True)
                ' Layer names that contain "|" belong to external references and are left out of
                ' the list.
                If InStr(acLyrTblRec.Name, "|") = 0 Then
                    LayerComboBox.Items.Add(acLyrTblRec.Name)
                End If
            End If
        Next
        Dim acLyrTblCurrent As LayerTableRecord
        acLyrTblCurrent =
            transMgr.GetObject(db.Clayer, OpenMode.ForRead)
        ' The saved layer is used only if it still exists in this drawing; otherwise the first
        ' listed layer is chosen.
        If LayerComboBox.Items.Contains(My.Settings.Layer) Then
            LayerComboBox.Text = My.Settings.Layer
        Else
            LayerComboBox.Text = LayerComboBox.Items(0)
        End If

        'get massElement styles
        acTrans.Commit()
        acTrans.Dispose()
        ' Styles are read in a second transaction; if reading fails, that transaction is aborted
        ' and the list keeps the styles loaded so far.
        Dim acTrans2 As Transaction = transMgr.StartTransaction()
        Try
            Dim dict1 As New Autodesk.Aec.DatabaseServices.DictionaryMassElementStyle(db)
            Dim oIDs As ObjectIdCollection = dict1.Records
            For Each o As ObjectId In oIDs
                Dim currentDictionaryRecord As Autodesk.Aec.DatabaseServices.DictionaryRecord =
                        transMgr.
                        GetObject(o, OpenMode.ForRead,
                                  False, False)
                ar_ObjectId(ar_ObjectId.Length - 1) = o
                ReDim Preserve ar_ObjectId(ar_ObjectId.Length)
                StyleComboBox.Items.Add(currentDictionaryRecord.Name)
            Next
            acTrans2.Commit()
        Catch
            acTrans2.Abort()
        Finally
            acTrans2.Dispose()
        End Try
        ' With no styles the combo box stays empty, and ButtonOK_Click then asks for a style.
        If StyleComboBox.Items.Count > 0 Then
            ' As with layers, the saved style name is used only if this drawing still has it.
            If StyleComboBox.Items.Contains(My.Settings.MassElementStyle) Then
                StyleComboBox.Text = My.Settings.MassElementStyle
            Else
                StyleComboBox.Text = StyleComboBox.Items(0)
            End If
        End If

        AddPropSetCheckBox.Checked = My.Settings.AddPropSet
        Erase2DCheckBox.Checked = My.Settings.Erase2D
        ExtrusionDepthTextBox.Text = My.Settings.ExtrusionDepth

        InheritLayerCheckBox.Checked = My.Settings.InheritLayer
    End Sub

    ''' <summary>
    ''' Passes an empty key and the form's window handle to the activator, and hides the button only
    ''' when activation succeeds.
    ''' </summary>
    Private Sub cmdRegister_Click(sender As Object, e As EventArgs) Handles RegisterButton.Click
        Dim thrialS As String = LicenseHost.myActivator.EnterActivationKey("", Handle.ToInt64)
        If thrialS = "Activation Successful." Then
            RegisterButton.Visible = False
        Else
            RegisterButton.Visible = True
        End If
    End Sub

End Class
