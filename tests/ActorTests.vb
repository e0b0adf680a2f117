''' <summary>
''' Actors drawn, read and written, and the actor menu of the viewport on the selection.
''' </summary>
Public Class ActorTests
    ''' <summary>
    ''' Builds an actor around one triangle at (0,0), (32,0) and (0,32), so its bounds are 32 by 32
    ''' from Location. The class is Mover only for the name "Mover", otherwise Brush. props are
    ''' name/value pairs, so an odd count would index past the end. Location is set after them and
    ''' overrides any Location given in props, and LoadActorInfo then reads the properties into
    ''' Info.
    ''' </summary>
    Private Shared Function Brush(ByVal name As String, ByVal x As Single, ByVal y As Single, ByVal ParamArray props() As String) As Actor
        Dim act As New Actor(If(name = "Mover", "Mover", "Brush"), name)
        act.Model = New Model With {.Name = name}
        Dim poly As New Polygon
        poly.Verts.AddRange({New Vector(0, 0, 0), New Vector(32, 0, 0), New Vector(0, 32, 0)})
        act.Model.PolyList.Add(poly)
        For i As Integer = 0 To props.Length - 1 Step 2
            act.SetProp(props(i), props(i + 1))
        Next
        act.SetProp("Location", New Vector(x, y, 0).ToString())
        act.LoadActorInfo()
        Return act
    End Function

    ''' <summary>
    ''' Marks the actor selected and adds it to the level, where the viewport menus that act on the
    ''' selection reach it.
    ''' </summary>
    Private Shared Function Selected(ByVal act As Actor) As Actor
        act.Info.IsSelected = True
        Level.Actors.Add(act)
        Return act
    End Function

    <Fact>
    Public Sub BrushesAndSpritesAreDrawnInPlaceInTheirColours()
        WithWindow(Sub(form)
                       Dim colours As New Dictionary(Of Actor, Color) From {
                           {Brush("Add", -200, -100, "CsgOper", "CSG_Add"), Color.FromArgb(63, 63, 127)},
                           {Brush("Subtract", -100, -100, "CsgOper", "CSG_Subtract"), Color.FromArgb(127, 96, 31)},
                           {Brush("Semisolid", 0, -100, "CsgOper", "CSG_Add", "PolyFlags", "32"), Color.FromArgb(111, 74, 78)},
                           {Brush("Nonsolid", 100, -100, "CsgOper", "CSG_Add", "PolyFlags", "8"), Color.FromArgb(31, 96, 16)},
                           {Brush("Mover", -200, 100, "CsgOper", "CSG_Add"), Color.FromArgb(127, 0, 127)}}
                       Level.Actors.AddRange(colours.Keys)
                       For Each pair In colours
                           ' The middle of the brush's first edge.
                           Dim at As New PointF(pair.Key.Info.Location.X + 16, pair.Key.Info.Location.Y)
                           Assert.True(ColourNear(form.Viewport1, at, pair.Value), pair.Key.Name)
                       Next
                       ' The LevelInfo sprite at the origin.
                       Assert.True(ColourNear(form.Viewport1, PointF.Empty, Color.FromArgb(64, 128, 255)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ColourRules()
        ' Flag 288 is 256 + 32 and still counts as semisolid. CSG_Subtract wins over flag 32, the
        ' Mover class wins over CSG_Subtract, and an actor with no CsgOper gets no brush colour.
        Assert.Equal(EBrushColor.Add, Brush("a", 0, 0, "CsgOper", "CSG_Add").Info.RenderedModel.Color)
        Assert.Equal(EBrushColor.Semisolid, Brush("b", 0, 0, "CsgOper", "CSG_Add", "PolyFlags", "288").Info.RenderedModel.Color)
        Assert.Equal(EBrushColor.Nonsolid, Brush("c", 0, 0, "CsgOper", "CSG_Add", "PolyFlags", "8").Info.RenderedModel.Color)
        Assert.Equal(EBrushColor.Subtract, Brush("d", 0, 0, "CsgOper", "CSG_Subtract", "PolyFlags", "32").Info.RenderedModel.Color)
        Assert.Equal(EBrushColor.Mover, Brush("Mover", 0, 0, "CsgOper", "CSG_Subtract").Info.RenderedModel.Color)
        Assert.Equal(EBrushColor.None, Brush("e", 0, 0).Info.RenderedModel.Color)
    End Sub

    <Fact>
    Public Sub LoadActorInfoReadsBackWhatSaveActorInfoWrites()
        Dim act As Actor = Brush("a", 0, 0)
        ' Every transform field gets a value away from its identity, including a non-zero sheer
        ' rate, so that a field lost on the way shows as a mismatch.
        With act.Info
            .Location = New Vector(1.5, -2, 3)
            .PrePivot = New Vector(4, 5, -6)
            .Rotation = New Rotator(100, -200, 300)
            .MainScale = New Scale(New Vector(2, 3, 4), 0.25, ESheerAxis.SHEER_YZ)
            .PostScale = New Scale(New Vector(-1, 1, 0.5), 0, ESheerAxis.SHEER_None)
        End With
        act.SaveActorInfo()
        ' The copy starts from the written properties alone. Its class is Brush, which is why
        ' IsMover must come out false.
        Dim copy As New Actor("Brush", "copy") With {.Model = act.Model}
        copy.Properties.AddRange(act.Properties)
        ' Added after the copy, so the test also checks that this flag is read into IsHiddenEd.
        copy.SetProp("bHiddenEd", "True")
        copy.LoadActorInfo()
        Assert.Equal(act.Info.Location, copy.Info.Location)
        Assert.Equal(act.Info.PrePivot, copy.Info.PrePivot)
        Assert.Equal(act.Info.Rotation, copy.Info.Rotation)
        Assert.Equal(act.Info.MainScale, copy.Info.MainScale)
        Assert.Equal(act.Info.PostScale, copy.Info.PostScale)
        Assert.True(copy.Info.IsHiddenEd)
        Assert.False(copy.Info.IsMover)
        ' What the properties leave out is the identity.
        Dim bare As New Actor("Brush", "bare") With {.Model = act.Model}
        bare.LoadActorInfo()
        Assert.Equal(Scale.Identity, bare.Info.MainScale)
        Assert.Equal(Vector.Zero, bare.Info.Location)
    End Sub

    <Fact>
    Public Sub TransformPermamentlyLeavesTheBrushWhereItIsDrawn()
        WithWindow(Sub(form)
                       ' A yaw of 8192 is half of the quarter turn 16384, an eighth of a turn.
                       ' Together with the pivot and two scales, one of them negative, every part
                       ' of the transform is exercised.
                       Dim act As Actor = Selected(Brush("a", 40, 20, "Rotation", "(Yaw=8192)", "PrePivot", "(X=8,Y=4)",
                                                         "MainScale", "(Scale=(X=2,Y=1.5))", "PostScale", "(Scale=(Y=-1))"))
                       Dim before() As PointF = act.Info.RenderedModel.Polys(0).Verts
                       ' Baking the transform into the model must leave the rendered vertices in
                       ' place to three decimals while rotation and both scales return to
                       ' identity. Location stays (40, 20, 0).
                       form.Viewport1.menuTransformPermamently.PerformClick()
                       Dim after() As PointF = act.Info.RenderedModel.Polys(0).Verts
                       For i As Integer = 0 To 2
                           Assert.Equal(before(i).X, after(i).X, 3)
                           Assert.Equal(before(i).Y, after(i).Y, 3)
                       Next
                       Assert.Equal(New Rotator(0, 0, 0), act.Info.Rotation)
                       Assert.Equal(Scale.Identity, act.Info.MainScale)
                       Assert.Equal(Scale.Identity, act.Info.PostScale)
                       Assert.Equal(New Vector(40, 20, 0), act.Info.Location)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ResetMenus()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       ' Each expected coordinate after snapping is the nearest multiple of 16: 37
                       ' is 5 from 32, and −9 is 7 from −16 but 9 from 0.
                       Dim act As Actor = Selected(Brush("a", 37, -9, "Rotation", "(Yaw=16384)", "MainScale", "(Scale=(X=2))", "PrePivot", "(X=3)"))
                       vp.menuLocationToGrid.PerformClick()
                       Assert.Equal(New Vector(32, -16, 0), act.Info.Location)
                       vp.menuResetRotation.PerformClick()
                       Assert.Equal(New Rotator(0, 0, 0), act.Info.Rotation)
                       vp.menuResetScale.PerformClick()
                       Assert.Equal(Scale.Identity, act.Info.MainScale)
                       vp.menuResetLocation.PerformClick()
                       Assert.Equal(Vector.Zero, act.Info.PrePivot)
                       ' Bounds of (0, 0, 32, 32) are the bare triangle, so resetting the location
                       ' zeroes Location as well as PrePivot.
                       Assert.Equal(New RectangleF(0, 0, 32, 32), act.Info.RenderedBounds)
                   End Sub)
    End Sub

    <Fact>
    Public Sub TransformMenus()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Dim act As Actor = Selected(Brush("a", 0, 0))
                       ' Mirroring in X turns the 0..32 span into −32..0, and mirroring in Y then
                       ' does the same for Y.
                       vp.menuMirrorX.PerformClick()
                       Assert.Equal(New RectangleF(-32, 0, 32, 32), act.Info.RenderedBounds)
                       vp.menuMirrorY.PerformClick()
                       Assert.Equal(New RectangleF(-32, -32, 32, 32), act.Info.RenderedBounds)

                       ' An off-grid fourth vertex is added to the first polygon, and each of its
                       ' coordinates goes to the nearest grid point: 30 and 33 become 32, and 1
                       ' becomes 0.
                       act.Model.PolyList(0).Verts.Add(New Vector(30, 33, 1))
                       vp.menuVertsToGrid.PerformClick()
                       Assert.Equal(New Vector(32, 32, 0), act.Model.PolyList(0).Verts(3))
                       ' The four-vertex polygon splits into two triangles. Both the model and the
                       ' rendered model show two polygons, so tesselating also refreshes the
                       ' render info.
                       vp.menuTesselate.PerformClick()
                       Assert.Equal(2, act.Model.PolyList.Count)
                       Assert.Equal(2, act.Info.RenderedModel.Polys.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub OrderMenus()
        WithWindow(Sub(form)
                       ' An unselected brush before the selected one means the selected brush
                       ' starts one place behind it, so both moves change its index.
                       Level.Actors.Add(Brush("a", 0, 0))
                       Dim act As Actor = Selected(Brush("b", 0, 0))
                       form.Viewport1.menuToFirst.PerformClick()
                       ' Right after the builder brush.
                       Assert.Equal(2, Level.Actors.IndexOf(act))
                       form.Viewport1.menuToLast.PerformClick()
                       Assert.Equal(3, Level.Actors.IndexOf(act))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CsgAndSolidityMenus()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Dim act As Actor = Selected(Brush("a", 0, 0, "CsgOper", "CSG_Add"))
                       ' The selected light has no model, and its properties must stay empty
                       ' through every CSG and solidity menu.
                       Dim light As Actor = Selected(New Actor("Light", "Light0"))
                       vp.menuSubtractive.PerformClick()
                       Assert.Equal(EBrushColor.Subtract, act.Info.RenderedModel.Color)
                       vp.menuAdditive.PerformClick()
                       Assert.Equal("CSG_Add", act.GetProp("CsgOper"))
                       vp.menuSemisolid.PerformClick()
                       Assert.Equal(EBrushColor.Semisolid, act.Info.RenderedModel.Color)
                       vp.menuNonsolid.PerformClick()
                       Assert.Equal("8", act.GetProp("PolyFlags"))
                       vp.menuSolid.PerformClick()
                       Assert.Equal(EBrushColor.Add, act.Info.RenderedModel.Color)
                       Assert.Empty(light.Properties)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ShiftDDuplicatesTheSelection()
        WithWindow(Sub(form)
                       Dim act As Actor = Selected(Brush("Brush7", 16, 16, "CsgOper", "CSG_Add"))
                       Raise(form.Viewport1, "OnKeyDown", New KeyEventArgs(Keys.D Or Keys.Shift))
                       Dim copy As Actor = Added(Level.Actors)
                       Assert.NotSame(act, copy)
                       Assert.False(act.Info.IsSelected)
                       Assert.True(copy.Info.IsSelected)
                       ' The original covers (16, 16, 32, 32), so the copy is shifted by 16 in X
                       ' and Y.
                       Assert.Equal(New RectangleF(32, 32, 32, 32), copy.Info.RenderedBounds)
                       Dim saved As String = Level.ToString()
                       ' Splitting on the header and subtracting one counts its occurrences. Two
                       ' means the copy keeps the name Brush7 in the saved text.
                       Assert.Equal(2, saved.Split({"Begin Actor Class=Brush Name=Brush7"}, StringSplitOptions.None).Length - 1)
                   End Sub)
    End Sub

    <Fact>
    Public Sub VertexEditMovesTheVerticesInTheBoxOfTheSelectedBrush()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       form.cmbMode.SelectedIndex = EMode.DrawRectangle
                       ' Draws a 64 by 32 rectangle brush whose Location the test later expects at
                       ' the origin.
                       Drag(vp, 0, 0, 64, 32)
                       Dim act As Actor = Added(Level.Actors)

                       form.cmbMode.SelectedIndex = EMode.VertexEdit
                       ' (32, 0) lies on the brush's top edge.
                       Click(vp, MouseButtons.Left, 32, 0)
                       HoldKeys(Keys.Control Or Keys.Alt)
                       Try
                           ' With Control and Alt held, this drag draws a box from (−16, −16) to
                           ' (16, 16) around the corner at the origin.
                           Drag(vp, -16, -16, 16, 16)
                       Finally
                           HoldKeys(Keys.None)
                       End Try
                       ' Moves the boxed vertices by (−16, −16). The bounds then grow to X −16..64
                       ' and Y −16..32, which is 80 by 48, while Location stays at zero.
                       Drag(vp, 0, 0, -16, -16)

                       Assert.Equal(Vector.Zero, act.Info.Location)
                       Assert.Equal(New RectangleF(-16, -16, 80, 48), act.Info.RenderedBounds)
                       Dim moved As Integer = 0
                       For Each poly As Polygon In act.Model.PolyList
                           moved += poly.Verts.FindAll(Function(v) v.X = -16 And v.Y = -16).Count
                       Next
                       ' The corner is in the top, the bottom and two walls, twice in each wall.
                       Assert.Equal(6, moved)
                   End Sub)
    End Sub
End Class
