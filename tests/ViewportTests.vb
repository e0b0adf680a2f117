''' <summary>The camera and its pan, the ruler and the level menu's Add ... here.</summary>
Public Class ViewportTests
    <Fact>
    Public Sub OpensCentredOnTheOriginAndTheWheelZooms()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       ' A new window puts the world origin at the viewport's centre, at scale 1.
                       Assert.Equal(New PointF(vp.Width / 2.0F, vp.Height / 2.0F), vp.CoordsToScreen(PointF.Empty))
                       Assert.Equal(1, vp.CameraScale)
                       Assert.Equal("Zoom: 1x", form.sbpZoom.Text)
                       ' Seven wheel notches up leave the scale at 32. One notch back down then
                       ' shows 16x in the status bar.
                       For i As Integer = 1 To 7
                           Raise(vp, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                       Next
                       Assert.Equal(32, vp.CameraScale)
                       Raise(vp, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, -120))
                       Assert.Equal("Zoom: 16x", form.sbpZoom.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub RightDragPansKeepingThePointUnderTheCursor()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       ' Zooming one notch first shows the pan working in world units: a screen
                       ' move of (64,32) becomes a world shift of (32,16), which is scale 2.
                       Raise(vp, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                       Dim grabbed As PointF = vp.CoordsFromScreen(New PointF(100, 100))
                       Raise(vp, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 100, 100, 0))
                       Raise(vp, "OnMouseMove", New MouseEventArgs(MouseButtons.Right, 0, 164, 132, 0))
                       ' The world point grabbed under the cursor stays under the cursor after the
                       ' move.
                       Assert.Equal(grabbed, vp.CoordsFromScreen(New PointF(164, 132)))
                       Assert.Equal(New PointF(grabbed.X - 32, grabbed.Y - 16), vp.CoordsFromScreen(New PointF(100, 100)))
                   End Sub)
    End Sub

    <Fact>
    Public Sub RulerShowsTheDragDelta()
        WithWindow(Sub(form)
                       ' Ruler mode measures the drag instead of selecting or moving actors.
                       form.cmbMode.SelectedIndex = EMode.Ruler
                       Mouse(form.Viewport1, "Down", MouseButtons.Left, 0, 0)
                       Mouse(form.Viewport1, "Move", MouseButtons.Left, 50, -14)
                       ' The delta is snapped to 16, so (50,-14) reads as 48 and -16.
                       Assert.Equal("Delta: 48, -16", form.sbpDelta.Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AddLightPathNodeAndPlayerStartHere()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       ' A right-click at (62,-30) on empty space opens the level menu, and the
                       ' light is placed at the click snapped to (64,-32).
                       Assert.Same(vp.LevelContextMenu, RightClick(vp, 62, -30))
                       vp.menuAddLight.PerformClick()

                       Dim light As Actor = Added(Level.Actors)
                       Assert.Equal("Light", light.Class)
                       Assert.Equal(New Vector(64, -32, -128), light.Info.Location)
                       ' The new light is drawn in its colour within a pixel of where it was
                       ' placed.
                       Assert.True(ColourNear(vp, New PointF(64, -32), Color.FromArgb(64, 128, 255)))
                       ' The level's text form names the light and gives its full location,
                       ' including the depth of -128.
                       Dim saved As String = Level.ToString()
                       Assert.Contains("Begin Actor Class=Light Name=Light", saved)
                       Assert.Contains("Location=(X=64.000000,Y=-32.000000,Z=-128.000000)", saved)
                       vp.menuAddPathNode.PerformClick()
                       Assert.Equal("PathNode", Added(Level.Actors).Class)
                       vp.menuAddPlayerStart.PerformClick()
                       Assert.Equal("PlayerStart", Added(Level.Actors).Class)
                   End Sub)
    End Sub

    <Fact>
    Public Sub AddActorHerePlacesTheChosenClassOnTheFloor()
        WithWindow(Sub(form)
                       form.nuZPos.Value = 100
                       form.nuHeight.Value = 200
                       ' The class is picked by its ClassName from ActorClasses, so the test does
                       ' not depend on the order of that list.
                       form.cmbActorClass.SelectedIndex = ActorClasses.FindIndex(Function(c) c.ClassName = "PlayerStart")
                       RightClick(form.Viewport1, 0, 0)
                       form.Viewport1.menuAddActor.PerformClick()

                       Dim start As Actor = Added(Level.Actors)
                       Assert.Equal("PlayerStart", start.Class)
                       ' The right-click at the origin sets x and y to 0. The z of 40 is the
                       ' height expected with a floor Z of 100 and a height of 200 for this class.
                       Assert.Equal(New Vector(0, 0, 40), start.Info.Location)
                   End Sub)
    End Sub
End Class
