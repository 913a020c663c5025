Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Each test plays one or more ttc_CreateTimber commands through a fresh Session; the input lines
''' answer the editor's prompts in order, and each step runs on the visible dialog in turn.
''' </summary>
Public Class DialogTests
    ''' <summary>
    ''' Only objects take handles: layers Walls 1, Timber 2, Old 3, Xref|Beams 4, styles Pine 5 and
    ''' Oak 6, propsets 7 and 8, then polylines 9 (closed 200x50), 10 (open), 11 (the same rectangle
    ''' turned 30 degrees) and 12 (two vertices), so the first element made is 13.
    ''' </summary>
    Private Const Drawing As String =
        "units mm" & vbLf & "layer Walls" & vbLf & "layer Timber" & vbLf & "layer Old" & vbLf & "layer Xref|Beams" & vbLf &
        "style Pine" & vbLf & "style Oak" & vbLf & "propset TimberData Timber,Wall" & vbLf & "propset WallData Wall" & vbLf &
        "pline Walls closed 0,0 200,0 200,50 0,50" & vbLf &
        "pline Walls open 0,100 200,100 200,150" & vbLf &
        "pline Timber closed 500,0 673.205,100 648.205,143.301 475,43.301" & vbLf &
        "pline Walls closed 0,300 100,300"
    ''' <summary>
    ''' Shared steps, so a test can list button presses in the order the dialog should see them.
    ''' </summary>
    Private Shared ReadOnly Add As Action(Of TimberCreationForm) = Sub(f) f.AddButton.PerformClick()
    Private Shared ReadOnly Ok As Action(Of TimberCreationForm) = Sub(f) f.OkButton.PerformClick()
    Private Shared ReadOnly Close As Action(Of TimberCreationForm) = Sub(f) f.CloseButton.PerformClick()

    ''' <summary>Types the text into the combo box's edit box, as a user would.</summary>
    Private Shared Sub TypeInto(box As ComboBox, text As String)
        ' Sets the text of the combo box's own private edit control, found by reflection, rather
        ' than the combo box's Text property.
        CType(GetType(ComboBox).GetField("textbox_ctrl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box), Control).Text = text
    End Sub

    Private Shared Function Elements(listing As String) As String()
        ' Keeps only listing lines for mass elements, so polylines and other entities do not
        ' disturb the comparisons.
        Return listing.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.Contains("MassElement")).ToArray()
    End Function

    <Fact>
    Public Sub OpenDialog_LoadShowsLayersStylesUnitAndRegister()
        Dim session As New Session(Drawing)
        ' Erases layer Old in a committed transaction before the command runs, so the dialog opens
        ' on a drawing without it.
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
        ' The expected list leaves out both the erased layer and Xref|Beams, and the names are
        ' sorted.
        Assert.Equal({"Timber", "Walls"}, layers)
        Assert.Equal({"Oak", "Pine"}, styles)
        Assert.Equal("mm", unit)
        Assert.True(register)
        Assert.Empty(session.Messages)
    End Sub

    ''' <summary>
    ''' The input answers three Add prompts after the first command: an empty line gives no
    ''' selection, "13 9" counts only 9, and "9 11 10 13 5" counts 9, 11 and the open 10, so 3.
    ''' </summary>
    <Fact>
    Public Sub Add_ShowsTheCountOfSelectedPolylinesOnly()
        Dim session As New Session(Drawing)
        Dim labels As New List(Of String)
        Dim look As Action(Of TimberCreationForm) = Sub(f) labels.Add(f.ObjectsSelectedLabel.Text)
        ' 13 is the mass element the first OK makes, 5 a style: neither is a polyline.
        session.Run("ttc_CreateTimber" & vbLf & "9" & vbLf & "ttc_CreateTimber" & vbLf & vbLf & "13 9" & vbLf & "9 11 10 13 5",
                    Add, Ok, Add, look, Add, look, Add, look, Close)
        ' The count from before the first OK is not kept, because look only runs on the second
        ' dialog.
        Assert.Equal({"No objects selected.", "1 object selected.", "3 objects selected."}, labels)
    End Sub

    ''' <summary>
    ''' Style index 1 of the sorted list is Pine, and the test expects Pine and not Maple, a name
    ''' that is not a style. Only the closed 9 and 11 give elements. The centre of 11 is the mean of
    ''' its corners: (500+673.205+648.205+475)/4 = 574.103 and (0+100+143.301+43.301)/4 = 71.651.
    ''' </summary>
    <Fact>
    Public Sub Ok_CreatesOneElementPerClosedProfileAndSavesSettings()
        Dim session As New Session(Drawing)
        Dim reopened As String() = Nothing
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "9 10 11" & vbLf & "ttc_CreateTimber",
                                  Add,
                                  Sub(f)
                                      f.StyleComboBox.SelectedIndex = 1
                                      f.StyleComboBox.Text = "Maple"
                                      TypeInto(f.LayerComboBox, "Timber")
                                      f.ExtrusionDepthTextBox.Text = "150"
                                      f.Erase2DCheckBox.Checked = False
                                  End Sub,
                                  Ok,
                                  Sub(f) reopened = {f.StyleComboBox.Text, f.LayerComboBox.Text, f.ExtrusionDepthTextBox.Text},
                                  Close)
        Assert.Equal({
            "13 MassElement layer Timber style Pine location (100,25,0) normal (0,0,1) xaxis (1,0,0) height 150 profile 200x50 selected",
            "14 MassElement layer Timber style Pine location (574.103,71.651,0) normal (0,0,1) xaxis (0.866,0.5,0) height 150 profile 200x50 selected"},
            Elements(listing))
        Assert.Contains("9 Polyline layer Walls closed (0,0,0) (200,0,0) (200,50,0) (0,50,0)", listing)
        Assert.Contains("11 Polyline layer Timber closed (500,0,0) (673.205,100,0) (648.205,143.301,0) (475,43.301,0)", listing)
        ' The second command's dialog shows the values that the first OK saved.
        Assert.Equal({"Pine", "Timber", "150"}, reopened)
        Assert.Empty(session.Messages)
    End Sub

    ''' <summary>
    ''' A depth of -100 gives a height of 100 with the location dropped to z = -100. Inherit layer
    ''' puts each element on its profile's layer instead of the chosen one.
    ''' </summary>
    <Fact>
    Public Sub Ok_NegativeDepthMovesDownAndInheritLayerKeepsTheProfileLayer()
        Dim session As New Session(Drawing)
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "9 11",
                                  Add,
                                  Sub(f)
                                      f.ExtrusionDepthTextBox.Text = "-100"
                                      f.InheritLayerCheckBox.Checked = True
                                  End Sub,
                                  Ok)
        Assert.Equal({
            "13 MassElement layer Walls style Oak location (100,25,-100) normal (0,0,1) xaxis (1,0,0) height 100 profile 200x50 selected",
            "14 MassElement layer Timber style Oak location (574.103,71.651,-100) normal (0,0,1) xaxis (0.866,0.5,0) height 100 profile 200x50 selected"},
            Elements(listing))
    End Sub

    <Fact>
    Public Sub Ok_CheckedErrorsCreateNothing()
        Dim session As New Session(Drawing)
        ' "dialog left open" comes from Session when the steps run out while the dialog is still
        ' visible, so a checked error must leave the dialog open.
        Assert.Empty(Elements(session.Run("ttc_CreateTimber" & vbLf & "9", Add, Sub(f) f.ExtrusionDepthTextBox.Text = "abc", Ok)))
        Assert.Equal({"Extrusion depth must be numeric only.", "dialog left open"}, session.Messages)

        session = New Session(Drawing)
        Assert.Empty(Elements(session.Run("ttc_CreateTimber" & vbLf & "9", Add, Sub(f) f.LayerComboBox.Text = "", Ok)))
        Assert.Equal({"Please select a layer", "dialog left open"}, session.Messages)

        ' In this drawing the layer takes handle 1 and the polyline 2, and there is no style to
        ' choose.
        session = New Session("layer Walls" & vbLf & "pline Walls closed 0,0 200,0 200,50 0,50")
        Assert.Empty(Elements(session.Run("ttc_CreateTimber" & vbLf & "2", Add, Ok)))
        Assert.Equal({"Please select a mass element style", "dialog left open"}, session.Messages)

        session = New Session(Drawing)
        ' OK is pressed without Add, and no "dialog left open" follows, so the dialog is expected
        ' to close after the message.
        Assert.Empty(Elements(session.Run("ttc_CreateTimber", Ok)))
        Assert.Equal({"No 2D Profile Objects selected."}, session.Messages)

        ' The element made for 11 is taken back and 11 is turned back when 12 (two vertices) fails.
        session = New Session(Drawing)
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "11 12", Add, Ok)
        Assert.Empty(Elements(listing))
        Assert.Contains("11 Polyline layer Timber closed (500,0,0) (673.205,100,0) (648.205,143.301,0) (475,43.301,0)", listing)
        Assert.Contains("eInvalidIndex", session.Output)
        Assert.Empty(session.Messages)
    End Sub

    ''' <summary>
    ''' The points 0,0 and 0,100 give a vertical axis, so the profile is expected as 50x200 with the
    ''' element's x axis along -y.
    ''' </summary>
    <Fact>
    Public Sub PromptAxis_AlignsTheElementToThePickedAxis()
        Dim session As New Session(Drawing)
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "9" & vbLf & "0,0" & vbLf & "0,100",
                                  Add, Sub(f) f.PromptAxisCheckBox.Checked = True, Ok)
        Assert.Equal({"13 MassElement layer Old style Oak location (100,25,0) normal (0,0,1) xaxis (0,-1,0) height 100 profile 50x200 selected"},
                     Elements(listing))
        Assert.Contains("View: centre (100,25), height 666.667", session.Output)
        ' FILEDIA is recorded at each read: 1 for the command name and "9", 0 for the two points,
        ' then 1 again at the final read that ends the input.
        Assert.Equal({1, 1, 0, 0, 1}, session.FilediaAtRead.Select(Function(v) CInt(v)))

        ' Cancelling the second profile's direction takes back the first element and restores the UCS and FILEDIA.
        session = New Session(Drawing)
        ' A UCS moved 10 along x is set first, so the test can tell whether the command put back
        ' the UCS it found.
        Dim ucs = Autodesk.AutoCAD.Geometry.Matrix3d.Displacement(New Autodesk.AutoCAD.Geometry.Vector3d(10, 0, 0))
        session.Doc.Editor.CurrentUserCoordinateSystem = ucs
        ' The empty line after "500,0" answers the second profile's direction prompt and cancels
        ' it.
        Assert.Empty(Elements(session.Run("ttc_CreateTimber" & vbLf & "9 11" & vbLf & "0,0" & vbLf & "0,100" & vbLf & "500,0" & vbLf & vbLf,
                                          Add, Sub(f) f.PromptAxisCheckBox.Checked = True, Ok)))
        Assert.Equal({"dialog left open"}, session.Messages)
        Assert.Equal(ucs, session.Doc.Editor.CurrentUserCoordinateSystem)
        Assert.Equal(1, CInt(session.FilediaAtRead.Last()))
    End Sub

    ''' <summary>
    ''' TimberData names Timber in its filter and WallData names only Wall, and the test expects
    ''' just TimberData on the element.
    ''' </summary>
    <Fact>
    Public Sub PropertySets_AttachTheDefinitionsThatApplyToTimber()
        Dim session As New Session(Drawing)
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "9", Add, Sub(f) f.AddPropSetCheckBox.Checked = True, Ok)
        Assert.EndsWith("propsets TimberData selected", Elements(listing).Single())
    End Sub

    <Fact>
    Public Sub Erase2D_ErasesTheSourceProfiles()
        Dim session As New Session(Drawing)
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "9 11", Add, Sub(f) f.Erase2DCheckBox.Checked = True, Ok)
        Assert.Equal(2, Elements(listing).Length)
        Assert.DoesNotContain("9 Polyline", listing)
        Assert.DoesNotContain("11 Polyline", listing)
    End Sub

    ''' <summary>
    ''' Host echoes a command name only when it comes from the document's queue. The input holds a
    ''' single ttc_CreateTimber, so the echoed line shows that Create queued the command and the
    ''' dialog reopened through it.
    ''' </summary>
    <Fact>
    Public Sub Create_ReopensTheDialogWithTheLastCount()
        Dim session As New Session(Drawing)
        Dim label As String = Nothing
        session.Run("ttc_CreateTimber" & vbLf & "9 11", Add, Sub(f) f.CreateButton.PerformClick(),
                    Sub(f) label = f.ObjectsSelectedLabel.Text, Close)
        Assert.Equal("2 objects selected.", label)
        Assert.Contains("Command: ttc_CreateTimber" & Environment.NewLine, session.Output)
        Assert.Empty(session.Messages)
    End Sub

    <Fact>
    Public Sub Register_IsRefusedAndTheDemoLimitHolds()
        ' Eleven closed 200x50 rectangles, 300 apart, take handles 3 to 13, and the answer "all"
        ' selects every one of them.
        Dim session As New Session("layer Walls" & vbLf & "style Oak" & vbLf & String.Join(vbLf, Enumerable.Range(0, 11).Select(
            Function(i) $"pline Walls closed {i * 300},0 {i * 300 + 200},0 {i * 300 + 200},50 {i * 300},50")))
        Dim registerShown As Boolean
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "all",
                                  Sub(f)
                                      f.RegisterButton.PerformClick()
                                      registerShown = f.RegisterButton.Visible
                                  End Sub,
                                  Add, Ok)
        ' The licensing component always refuses, so the register button stays visible after the
        ' click.
        Assert.True(registerShown)
        ' Of the eleven profiles, only ten become elements.
        Assert.Equal(10, Elements(listing).Length)
        Assert.Equal({"In Demo mode only 10 profiles will be processed! Try the subscription version to remove the limits."}, session.Messages)
    End Sub

    ''' <summary>
    ''' The depth of 999 is typed and then closed, so the reopened dialog should still show the
    ''' default of 100, since StartSession reset the settings.
    ''' </summary>
    <Fact>
    Public Sub Close_CreatesAndSavesNothing()
        Dim session As New Session(Drawing)
        Dim depth As String = Nothing
        Dim listing = session.Run("ttc_CreateTimber" & vbLf & "9" & vbLf & "ttc_CreateTimber",
                                  Add, Sub(f) f.ExtrusionDepthTextBox.Text = "999", Close,
                                  Sub(f) depth = f.ExtrusionDepthTextBox.Text, Close)
        Assert.Empty(Elements(listing))
        Assert.Equal("100", depth)
    End Sub
End Class
