''' <summary>Move actor mode: selecting, moving, copying, pasting and deleting actors in the viewport.</summary>
Public Class SelectionTests
    ''' <summary>
    ''' Names each light "Light" plus the actor count before it is added, so the first light in a
    ''' new level, which already holds two actors, is Light2. Its render info is updated before the
    ''' actor joins the level, so RenderedBounds already match the location.
    ''' </summary>
    Private Shared Function Light(ByVal x As Single, ByVal y As Single) As Actor
        Dim act As New Actor("Light", "Light" & Level.Actors.Count)
        act.Info.Location = New Vector(x, y, 0)
        act.UpdateRenderInfo()
        Level.Actors.Add(act)
        Return act
    End Function

    ''' <summary>
    ''' Calls the viewport's own OnKeyDown handler through reflection, so the key reaches it without
    ''' the window needing focus.
    ''' </summary>
    Private Shared Sub Press(ByVal vp As Viewport, ByVal keys As Keys)
        Raise(vp, "OnKeyDown", New KeyEventArgs(keys))
    End Sub

    <Fact>
    Public Sub ClickSelectsCtrlClickTogglesAndADragMovesTheSelection()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Dim a As Actor = Light(256, -160)
                       Dim b As Actor = Light(320, -160)
                       ' b starts out selected, so the plain click on a must replace the selection
                       ' rather than add to it.
                       b.Info.IsSelected = True
                       Click(vp, MouseButtons.Left, 256, -160)
                       Assert.True(a.Info.IsSelected)
                       Assert.False(b.Info.IsSelected)
                       ' Ctrl is held through Mono's key state table, and the Finally block
                       ' releases it so that a failed assertion cannot leave it held for later
                       ' tests.
                       HoldKeys(Keys.Control)
                       Try
                           Click(vp, MouseButtons.Left, 320, -160)
                           Click(vp, MouseButtons.Left, 256, -160)
                       Finally
                           HoldKeys(Keys.None)
                       End Try
                       ' Each Ctrl-click toggles one actor: b goes from off to on and a from on to
                       ' off.
                       Assert.False(a.Info.IsSelected)
                       Assert.True(b.Info.IsSelected)
                       ' A drag by (70,30) moves by the offset snapped to the grid of 16.
                       Drag(vp, 320, -160, 390, -130)
                       ' Snapping each offset to the nearest 16 turns 70 into 64 and 30 into 32,
                       ' so the light moves from (320,-160) to (384,-128).
                       Assert.Equal(New Vector(384, -128, 0), b.Info.Location)
                       ' The rendered bounds follow the move as a 32 by 32 box centred on the new
                       ' location: 384-16=368 and -128-16=-144.
                       Assert.Equal(New RectangleF(368, -144, 32, 32), b.Info.RenderedBounds)
                       Assert.Equal(New Vector(256, -160, 0), a.Info.Location)
                   End Sub)
    End Sub

    <Fact>
    Public Sub BoxSelectsWhatLiesWhollyInsideAndShiftASelectsAll()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Dim inside As Actor = Light(256, -160)
                       Dim across As Actor = Light(320, -160)
                       Dim outside As Actor = Light(-256, 160)
                       outside.Info.IsSelected = True
                       ' A drag with Ctrl and Alt held draws a selection box instead of moving
                       ' actors.
                       HoldKeys(Keys.Control Or Keys.Alt)
                       Try
                           Drag(vp, 224, -192, 320, -144)
                       Finally
                           HoldKeys(Keys.None)
                       End Try
                       ' The actors are in the order LevelInfo, builder brush, inside, across,
                       ' outside. The box's right edge at 320 cuts through across's 32-wide
                       ' bounds, so it stays unselected, and outside loses its earlier selection.
                       Assert.Equal({False, False, True, False, False}, Level.Actors.ConvertAll(Function(act) act.Info.IsSelected))
                       ' A box drag leaves the actors where they are.
                       Assert.Equal(New Vector(256, -160, 0), inside.Info.Location)
                       Press(vp, Keys.A Or Keys.Shift)
                       ' All but the LevelInfo and the builder brush.
                       Assert.Equal({False, False, True, True, True}, Level.Actors.ConvertAll(Function(act) act.Info.IsSelected))
                   End Sub)
    End Sub

    <Fact>
    Public Sub CopyPasteAndCutThroughTheClipboard()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Dim original As Actor = Light(256, -160)
                       original.Info.IsSelected = True
                       ' The clipboard is cleared first so that the Contains check below cannot
                       ' pass on text left over from an earlier copy.
                       Clipboard.Clear()
                       Press(vp, Keys.C Or Keys.Control)
                       Assert.Contains("Begin Actor Class=Light Name=Light2", Clipboard.GetText())

                       ' The paste lands 32 units right and 32 down from the copied light:
                       ' 256+32=288 and -160+32=-128.
                       Press(vp, Keys.V Or Keys.Control)
                       Dim pasted As Actor = Added(Level.Actors)
                       Assert.NotSame(original, pasted)
                       Assert.Equal(New Vector(288, -128, 0), pasted.Info.Location)
                       Assert.True(pasted.Info.IsSelected)
                       Assert.False(original.Info.IsSelected)

                       ' A second paste through the menu lands on the same spot, because the
                       ' offset is taken from the copied location and not from the last paste.
                       vp.menuPaste.PerformClick()
                       Dim again As Actor = Added(Level.Actors)
                       Assert.Equal(New Vector(288, -128, 0), again.Info.Location)
                       Assert.Equal(New Boolean() {False, False, False, False, True}, Level.Actors.ConvertAll(Function(act) act.Info.IsSelected).ToArray())

                       ' The second paste is moved away first so that its new location shows up in
                       ' the cut text.
                       again.Info.Location = New Vector(0, 400, 0)
                       Press(vp, Keys.X Or Keys.Control)
                       ' The cut removes only the selected paste, leaving the two base actors, the
                       ' original and the first paste.
                       Assert.Equal(New List(Of Actor) From {Level.Actors(0), Level.Actors(1), original, pasted}, Level.Actors)
                       Assert.Contains("Location=(X=0.000000,Y=400.000000,Z=0.000000)", Clipboard.GetText())
                   End Sub)
    End Sub

    <Fact>
    Public Sub PasteHerePutsTheCentreOfThePasteOnTheRightClick()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Light(256, -160).Info.IsSelected = True
                       Light(328, -96).Info.IsSelected = True
                       Press(vp, Keys.C Or Keys.Control)
                       ' Clicking at (0,300) first hits no light.
                       Click(vp, MouseButtons.Left, 0, 300)
                       ' No actor lies under (100,50), so the right-click opens the level menu
                       ' rather than the actor menu.
                       Assert.Same(vp.LevelContextMenu, RightClick(vp, 100, 50))
                       vp.menuPasteHere.PerformClick()
                       ' The pasted centre (324,-96) moves by the snapped shift from it to the snapped click (96,48).
                       Dim first As Actor = Level.Actors(4)
                       Dim second As Actor = Level.Actors(5)
                       ' The copied lights at (256,-160) and (328,-96) paste 32 units over, at
                       ' (288,-128) and (360,-64), with their centre at (324,-96). The shift from
                       ' that centre to (96,48) is (-228,144), which snaps to (-224,144), so the
                       ' lights end up at (64,16) and (136,80).
                       Assert.Equal(New PointF(64, 16), New PointF(first.Info.Location.X, first.Info.Location.Y))
                       Assert.Equal(New PointF(136, 80), New PointF(second.Info.Location.X, second.Info.Location.Y))
                       Assert.True(first.Info.IsSelected And second.Info.IsSelected)
                   End Sub)
    End Sub

    <Fact>
    Public Sub DeleteKeyAndMenuRemoveTheSelectionOnly()
        WithWindow(Sub(form)
                       Dim vp As Viewport = form.Viewport1
                       Dim a As Actor = Light(256, -160)
                       Dim b As Actor = Light(320, -160)
                       Dim c As Actor = Light(384, -160)
                       a.Info.IsSelected = True
                       ' Delete removes only a, the one selected actor, and leaves the two base
                       ' actors and the other lights in place.
                       Press(vp, Keys.Delete)
                       Assert.Equal(New List(Of Actor) From {Level.Actors(0), Level.Actors(1), b, c}, Level.Actors)
                       ' b is not selected before this right-click, yet the menu's Delete below
                       ' removes b and keeps c.
                       Assert.Same(vp.ActorContextMenu, RightClick(vp, 320, -160))
                       vp.menuDelete.PerformClick()
                       Assert.Equal(New List(Of Actor) From {Level.Actors(0), Level.Actors(1), c}, Level.Actors)
                   End Sub)
    End Sub
End Class
