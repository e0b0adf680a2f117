''' <summary>
''' Brushes drawn with the mouse in each draw mode and each build mode, as the window's controls
''' set them.
''' </summary>
Public Class DrawTests
    ''' <summary>
    ''' Returns the lowest and highest world Z over every vertex, adding Location.Z to each. A brush
    ''' with no vertices would fail at zs(0).
    ''' </summary>
    Private Shared Function ZRange(ByVal brush As Actor) As Single()
        Dim zs As New List(Of Single)
        For Each poly As Polygon In brush.Model.PolyList
            For Each v As Vector In poly.Verts
                zs.Add(v.Z + brush.Info.Location.Z)
            Next
        Next
        zs.Sort()
        Return New Single() {zs(0), zs(zs.Count - 1)}
    End Function

    <Fact>
    Public Sub RectangleExtrudedWithZAndTextures()
        WithWindow(Sub(form)
                       form.cmbMode.SelectedIndex = EMode.DrawRectangle
                       form.cmbBuildMode.SelectedIndex = EBuildMode.Extrude
                       ' Index 0 is the additive choice, which is why CsgOper is expected to be
                       ' CSG_Add.
                       form.cmbCsg.SelectedIndex = 0
                       form.nuZPos.Value = 64
                       form.nuHeight.Value = 128
                       form.tbTexCeil.Text = "Ceil"
                       form.tbTexWal.Text = "Wall"
                       form.tbTexFlr.Text = "Floor"
                       ' Dragging from the far corner back to the origin must still give bounds of
                       ' (0, 0, 64, 32) and a Location at the centre (32, 16).
                       Drag(form.Viewport1, 64, 32, 0, 0)

                       Dim brush As Actor = Added(Level.Actors)
                       Assert.Equal("Brush", brush.Class)
                       Assert.Equal("CSG_Add", brush.GetProp("CsgOper"))
                       Assert.Equal(New Vector(32, 16, 64), brush.Info.Location)
                       Assert.Equal(6, brush.Model.PolyList.Count)
                       ' The brush spans Z 0 to 128 while its Location Z is 64, the middle of that
                       ' span.
                       Assert.Equal(New Single() {0, 128}, ZRange(brush))
                       Dim textures As New List(Of String)
                       For Each poly As Polygon In brush.Model.PolyList
                           textures.Add(poly.Texture)
                       Next
                       ' The ceiling comes first, then the floor, then the four walls.
                       Assert.Equal({"Ceil", "Floor", "Wall", "Wall", "Wall", "Wall"}, textures)
                       Assert.Equal(New RectangleF(0, 0, 64, 32), brush.Info.RenderedBounds)
                   End Sub)
    End Sub

    <Fact>
    Public Sub FreeformSheetSnappedToTheGrid()
        WithWindow(Sub(form)
                       form.cmbMode.SelectedIndex = EMode.DrawFreeform
                       form.cmbBuildMode.SelectedIndex = EBuildMode.Sheet
                       form.nuGrid.Value = 32
                       Dim vp As Viewport = form.Viewport1
                       ' With a grid of 32 the clicks snap to (0,0), (64,0) and (64,64): 2 and −3
                       ' go to 0, 60 to 64, and 70 and 62 to 64. Clicking (0,0) again closes the
                       ' triangle.
                       Click(vp, MouseButtons.Left, 2, -3)
                       For Each pt As PointF In {New PointF(60, 0), New PointF(70, 62), New PointF(0, 0)}
                           Mouse(vp, "Move", MouseButtons.None, pt.X, pt.Y)
                           Click(vp, MouseButtons.Left, pt.X, pt.Y)
                       Next

                       Dim brush As Actor = Added(Level.Actors)
                       ' 264 is 256 + 8. The subtractive CsgOper comes from cmbCsg keeping the
                       ' index 1 set on load.
                       Assert.Equal("264", brush.GetProp("PolyFlags"))
                       Assert.Equal("CSG_Subtract", brush.GetProp("CsgOper"))
                       Assert.Single(brush.Model.PolyList)
                       Assert.Equal(New RectangleF(0, 0, 64, 64), brush.Info.RenderedBounds)

                       ' Each notch has two concave corners in a row, each cut toward its convex
                       ' neighbour.
                       Dim message As Boolean = False
                       ' Runs when the message loop goes idle and closes any form other than the
                       ' main window, recording that one was open. A warning box would then fail
                       ' the assertion instead of blocking the test.
                       Dim closeMessage As EventHandler = Sub()
                                                              For Each open As Form In Application.OpenForms
                                                                  If open IsNot form Then message = True : open.Close() : Exit For
                                                              Next
                                                          End Sub
                       AddHandler Application.Idle, closeMessage
                       ' The outline starts and ends at (0, 32). It fills a 3 by 4 block of
                       ' 32-unit cells less one notched cell on each side.
                       For Each pt As PointF In {New PointF(0, 32), New PointF(0, 0), New PointF(96, 0), New PointF(96, 64), New PointF(64, 64), New PointF(64, 96), New PointF(96, 96), New PointF(96, 128), New PointF(0, 128), New PointF(0, 64), New PointF(32, 64), New PointF(32, 32), New PointF(0, 32)}
                           Mouse(vp, "Move", MouseButtons.None, pt.X, pt.Y)
                           Click(vp, MouseButtons.Left, pt.X, pt.Y)
                       Next
                       RemoveHandler Application.Idle, closeMessage
                       Assert.False(message)
                       Dim area As Single = 0
                       ' Adding the signed shoelace area of every piece gives the outline's 10
                       ' cells of 32 by 32 only when the pieces cover it without overlap and all
                       ' wind the same way.
                       For Each poly As Polygon In Added(Level.Actors).Model.PolyList
                           For i As Integer = 0 To poly.Verts.Count - 1
                               Dim v As Vector = poly.Verts(i), w As Vector = poly.Verts((i + 1) Mod poly.Verts.Count)
                               area += (v.X * w.Y - w.X * v.Y) / 2
                           Next
                       Next
                       Assert.Equal(10 * 32 * 32, Math.Abs(area))
                   End Sub)
    End Sub

    <Fact>
    Public Sub TesselatedEllipseExtrudedToAPoint()
        WithWindow(Sub(form)
                       form.cmbMode.SelectedIndex = EMode.DrawEllipse
                       form.cmbBuildMode.SelectedIndex = EBuildMode.ExtrudeToPoint
                       form.nuEllipseSides.Value = 8
                       form.cbTesselated.Checked = True
                       ' The ellipse is drawn in a 128 by 64 box with eight sides, and every piece
                       ' must be a triangle.
                       Drag(form.Viewport1, 0, 0, 128, 64)

                       Dim brush As Actor = Added(Level.Actors)
                       ' The octagon's floor in six triangles and a triangle for each of its sides.
                       Assert.Equal(6 + 8, brush.Model.PolyList.Count)
                       Assert.All(brush.Model.PolyList, Sub(poly) Assert.Equal(3, poly.Verts.Count))
                       Assert.Equal(New RectangleF(0, 0, 128, 64), brush.Info.RenderedBounds)
                       Assert.Equal(New Single() {-128, 128}, ZRange(brush))
                   End Sub)
    End Sub

    <Fact>
    Public Sub ProportionalRectangleFromTheCenterExtrudedToABevelBetweenZMinAndZMax()
        WithWindow(Sub(form)
                       form.cmbMode.SelectedIndex = EMode.DrawRectangle
                       form.cmbBuildMode.SelectedIndex = EBuildMode.ExtrudeToBevel
                       form.cbFromCenter.Checked = True
                       form.cbProportional.Checked = True
                       form.rbZMinMax.Checked = True
                       form.nuZMin.Value = 0
                       form.nuZMax.Value = 256
                       form.nuBevelScale.Value = 0.5D
                       Drag(form.Viewport1, 0, 0, 32, 16)

                       Dim brush As Actor = Added(Level.Actors)
                       Assert.Equal(New Vector(0, 0, 128), brush.Info.Location)
                       ' With Z min 0 and Z max 256, Location Z is the middle at 128.
                       Assert.Equal(New Single() {0, 256}, ZRange(brush))
                       Assert.Equal(New RectangleF(-32, -32, 64, 64), brush.Info.RenderedBounds)
                       Dim top As Polygon = Added(brush.Model.PolyList)
                       ' A bevel scale of 0.5 halves the 32-unit half-width to 16 at the top. The
                       ' top sits at relative Z 128, and its normal must point straight up.
                       Assert.Contains(New Vector(16, 16, 128), top.Verts)
                       Assert.Equal(1, top.Normal.Z, 4)
                   End Sub)
    End Sub
End Class
