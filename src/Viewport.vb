' Draws the loaded level as a 2D view inside a WinForms control and turns mouse, wheel, key and
' context-menu input into editing actions: drawing freeform, rectangle and ellipse shapes, moving
' and selecting actors, dragging brush vertices, and per-actor menu commands. The camera is a
' world point shown at the control's center plus a power-of-two zoom, and CoordsToScreen,
' CoordsFromScreen and DrawLevel's transforms all use that one mapping. MouseDown records the
' starting mouse, camera and ToGrid-rounded world positions, and MouseMove and MouseUp measure
' their drags and clicks against those, so they rely on a MouseDown having come first.
' CurrentShape holds the shape being drawn until FinishShape passes it to Globals.FinalizeShape.
' On MouseUp the rubber-band rectangle fills either the actor selection or SelectedVerts, which
' the next vertex drag then moves.
Imports System.Math
Imports YCorridorMaker.GlobalStuff

Public Class Viewport

    ''' <summary>
    ''' World point drawn at the center of the control; right-drag panning keeps each coordinate
    ''' within ±32768 through ClipCamCoords.
    ''' </summary>
    Private CameraPosition As PointF
    ''' <summary>
    ''' Base-2 log of the zoom. The wheel keeps it between -8 and 5, so the scale runs from 1/256 to
    ''' 32 screen pixels per world unit.
    ''' </summary>
    Public CameraScaleLog As Integer

    ''' <summary>
    ''' Names one brush vertex by actor, polygon index and vertex index. The same indices address
    ''' RenderedModel.Polys for drawing and selecting and Model.PolyList for editing, so the two
    ''' lists must line up index for index.
    ''' </summary>
    Public Class SelectedVert
        Public Actor As Actor
        Public PolygonNum As Integer
        Public VertexNum As Integer
        ''' <summary>
        ''' Model-space position of the vertex at mouse down; each drag step writes start plus total
        ''' delta, so moves do not build up.
        ''' </summary>
        Public DragStartLocation As Vector
    End Class

    Public ReadOnly Property CameraScale() As Single
        Get
            ' For example, CameraScaleLog 3 gives 8 and -2 gives 0.25.
            Return 2 ^ CameraScaleLog
        End Get
    End Property
    ''' <summary>
    ''' World points of the shape being drawn. Freeform keeps a trailing point that follows the
    ''' cursor, a rectangle holds 5 points whose last repeats the first, and an ellipse holds
    ''' EllipseSides + 1 points.
    ''' </summary>
    Private CurrentShape As New List(Of PointF)

    ''' <summary>
    ''' Screen pixel position of the last mouse down; raw pixel deltas for actor moves and panning
    ''' come from it, and a mouse up at exactly this pixel counts as a click.
    ''' </summary>
    Private InitialMousePos As PointF
    ''' <summary>
    ''' World position of the last mouse down after ToGrid on each axis; shape anchors, vertex
    ''' deltas, DeltaChanged and the paste and add-actor menus all use it.
    ''' </summary>
    Private InitialRoundedWorldPos As PointF
    Private InitialCameraPos As PointF

    ''' <summary>
    ''' Vertices picked by the vertex-edit rubber band on mouse up; any click selection in vertex
    ''' mode clears them.
    ''' </summary>
    Private SelectedVerts As New List(Of SelectedVert)

    Private SelectionRectVisible As Boolean
    ''' <summary>
    ''' Anchor corner of the rubber band in world units.
    ''' </summary>
    Private SelectionRectPos As PointF
    ''' <summary>
    ''' Signed extent from the anchor; it is negative on an axis when the drag goes left or up.
    ''' </summary>
    Private SelectionRectSize As PointF
    ''' <summary>
    ''' Turns the signed anchor and extent into a rectangle with positive size. For example, Pos
    ''' (10,10) and Size (-4,6) give Pos (6,10) and Size (4,6).
    ''' </summary>
    Public Function GetSelectionRect() As RectangleF
        Dim Pos As PointF = SelectionRectPos
        Dim Size As PointF = SelectionRectSize
        If Size.X < 0 Then
            Size.X = -Size.X
            Pos.X -= Size.X
        End If
        If Size.Y < 0 Then
            Size.Y = -Size.Y
            Pos.Y -= Size.Y
        End If
        Return New RectangleF(Pos.X, Pos.Y, Size.X, Size.Y)
    End Function

    ''' <summary>
    ''' Raised on load and on each wheel step, after CameraScaleLog has changed.
    ''' </summary>
    Public Event CameraScaleChanged()
    ''' <summary>
    ''' Carries the world-space offset of the cursor from the last mouse-down point, both rounded
    ''' through ToGrid, or Empty when nothing is being dragged.
    ''' </summary>
    Public Event DeltaChanged(ByVal newDelta As PointF)

    ''' <summary>
    ''' World to screen: subtract the camera, scale, then offset to the control's center. For
    ''' example, with camera (100,0), scale 2 and width 400, world X 110 maps to (110-100)*2+200 =
    ''' 220.
    ''' </summary>
    Public Function CoordsToScreen(ByVal pt As PointF) As PointF
        pt.X -= CameraPosition.X
        pt.Y -= CameraPosition.Y
        pt.X *= CameraScale
        pt.Y *= CameraScale
        pt.X += Me.Width / 2
        pt.Y += Me.Height / 2
        Return pt
    End Function
    ''' <summary>
    ''' Exact inverse of CoordsToScreen with the steps in reverse order; screen X 220 under the same
    ''' camera gives back 110.
    ''' </summary>
    Public Function CoordsFromScreen(ByVal pt As PointF) As PointF
        pt.X -= Me.Width / 2
        pt.Y -= Me.Height / 2
        pt.X /= CameraScale
        pt.Y /= CameraScale
        pt.X += CameraPosition.X
        pt.Y += CameraPosition.Y
        Return pt
    End Function

    ''' <summary>
    ''' Sets up CoordsToScreen's mapping as graphics transforms so that everything after is drawn in
    ''' world units. GDI+ prepends each call, so points are first shifted by the negative camera,
    ''' then scaled, then moved to the center.
    ''' </summary>
    Private Sub DrawLevel(ByVal g As Graphics)
        g.TranslateTransform(Me.Width / 2, Me.Height / 2)
        g.ScaleTransform(CameraScale, CameraScale)
        g.TranslateTransform(-CameraPosition.X, -CameraPosition.Y)

        Dim penAxis As New Pen(Color.FromArgb(119, 119, 119))
        ' Frame of the ±32768 area that panning is clamped to, drawn before the level check so an
        ' empty view still shows it.
        g.DrawRectangle(Pens.DarkBlue, -32768, -32768, 65536, 65536)
        g.DrawLine(penAxis, -32768, 0, 32768, 0)
        g.DrawLine(penAxis, 0, -32768, 0, 32768)
        penAxis.Dispose()
        If Globals.Level Is Nothing Then Exit Sub

        ' Actors are drawn in list order, so later actors paint over earlier ones; the To First
        ' and To Last menus change this order.
        For Each Actor As Actor In Globals.Level.Actors
            DrawActor(Actor, g)
        Next

        If Globals.Mode = EMode.VertexEdit Then
            For Each vert As SelectedVert In SelectedVerts
                ' Vertex markers use the rendered polygons, which are in world units.
                Dim point As PointF = vert.Actor.Info.RenderedModel.Polys(vert.PolygonNum).Verts(vert.VertexNum)
                ' Offsets and sizes are divided by CameraScale so the marker stays about 5 screen
                ' pixels square, roughly centered on the vertex, at any zoom.
                g.FillRectangle(Brushes.White, point.X - 2 / CameraScale, point.Y - 2 / CameraScale, 5 / CameraScale, 5 / CameraScale)
            Next
        End If

        If SelectionRectVisible Then
            Dim selectionRect As RectangleF = GetSelectionRect()
            g.DrawRectangle(Pens.Red, selectionRect.X, selectionRect.Y, selectionRect.Width, selectionRect.Height)
        End If

        If CurrentShape.Count > 0 Then
            ' Draws each pair of neighbouring points. A one-point list draws nothing, which is why
            ' a new freeform shape starts with two points.
            For i As Integer = 0 To CurrentShape.Count - 2
                g.DrawLine(Pens.Black, CurrentShape(i), CurrentShape(i + 1))
            Next
        End If
        g.ResetTransform()
    End Sub
    ''' <summary>
    ''' Skips actors hidden in the editor, the builder brush, and actors whose rendered bounds miss
    ''' the clip area (in world units here because DrawLevel set the transform first). Actors with a
    ''' Model are drawn as polygon outlines colored by brush type; the rest are drawn as sprites.
    ''' </summary>
    Public Sub DrawActor(ByVal act As Actor, ByVal g As Graphics)
        If act.Info.IsHiddenEd Then Exit Sub
        If act.Info.IsBuilderBrush Then Exit Sub
        If Not act.Info.RenderedBounds.IntersectsWith(g.ClipBounds) Then Exit Sub
        Dim pen As New Pen(Color.Black)
        pen.LineJoin = Drawing2D.LineJoin.Bevel
        If Not act.Model Is Nothing Then
            With act.Info.RenderedModel
                Select Case .Color
                    Case EBrushColor.Add
                        pen.Color = Color.FromArgb(63, 63, 127)
                    Case EBrushColor.Subtract
                        pen.Color = Color.FromArgb(127, 96, 31)
                    Case EBrushColor.Semisolid
                        pen.Color = Color.FromArgb(111, 74, 78)
                    Case EBrushColor.Nonsolid
                        pen.Color = Color.FromArgb(31, 96, 16)
                    Case EBrushColor.Mover
                        pen.Color = Color.FromArgb(127, 0, 127)
                    Case Else
                        pen.Color = Color.Black
                End Select
            End With
            ' Selection doubles each channel, so Add's (63,63,127) becomes (126,126,254). Every
            ' listed color has channels of at most 127, so doubling stays within 255.
            If act.Info.IsSelected Then pen.Color = Color.FromArgb(pen.Color.R * 2, pen.Color.G * 2, pen.Color.B * 2)
            For Each Poly As RenderedPoly In act.Info.RenderedModel.Polys
                g.DrawPolygon(pen, Poly.Verts)
                ' Corner boxes appear only at CameraScaleLog 0 or higher. They are 2 world units
                ' wide, so they grow on screen as the view zooms in.
                If CameraScale >= 1 Then
                    For Each Point As PointF In Poly.Verts
                        g.DrawRectangle(pen, Point.X - 1, Point.Y - 1, 2, 2)
                    Next
                End If
            Next
        Else
            ' The sprite is centered on the actor's location and sized by SpriteSize in world
            ' units.
            Dim w As Single = act.Info.SpriteSize.Width
            Dim h As Single = act.Info.SpriteSize.Height
            g.DrawImage(act.Info.RenderedSprite, act.Info.Location.X - w / 2, act.Info.Location.Y - h / 2, w, h)
            If act.Info.IsSelected Then g.DrawRectangle(Pens.Green, act.Info.Location.X - w / 2, act.Info.Location.Y - h / 2, w, h)
        End If
        pen.Dispose()
    End Sub

    Private Sub Viewport_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        DrawLevel(e.Graphics)
    End Sub

    Private Sub Viewport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ResizeRedraw repaints the whole control on resize, since the camera is centered on the
        ' control's middle; Selectable lets it take focus for KeyDown.
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.Selectable, True)

        ResetCamera()
        RaiseEvent CameraScaleChanged()
    End Sub
    Private Sub ResetCamera()
        ' The world origin at the center, one screen pixel per world unit.
        CameraPosition = PointF.Empty
        CameraScaleLog = 0
    End Sub
    ''' <summary>
    ''' Each wheel event moves the zoom by one step whatever the size of Delta, and the zoom is
    ''' clamped at the limits. CameraPosition is untouched, so the zoom is centered on the middle of
    ''' the view.
    ''' </summary>
    Private Sub Viewport_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If e.Delta > 0 Then
            CameraScaleLog = Math.Min(5, CameraScaleLog + 1)
        ElseIf e.Delta < 0 Then
            CameraScaleLog = Math.Max(-8, CameraScaleLog - 1)
        End If
        RaiseEvent CameraScaleChanged()
        Me.Refresh()
    End Sub
    Private Sub Viewport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        InitialMousePos = e.Location
        InitialCameraPos = CameraPosition
        ' The world point under the cursor, rounded per axis with ToGrid, becomes the anchor for
        ' shapes, rubber bands and vertex deltas.
        InitialRoundedWorldPos = CoordsFromScreen(InitialMousePos)
        InitialRoundedWorldPos.X = ToGrid(InitialRoundedWorldPos.X)
        InitialRoundedWorldPos.Y = ToGrid(InitialRoundedWorldPos.Y)

        ' A new press starts with zero offset shown.
        RaiseEvent DeltaChanged(PointF.Empty)

        If e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case Mode
                Case EMode.DrawFreeform
                    If CurrentShape.Count = 0 Then
                        ' The first click adds a fixed start point and a second copy that
                        ' MouseMove drags as the moving end.
                        CurrentShape.Add(InitialRoundedWorldPos)
                        CurrentShape.Add(InitialRoundedWorldPos)
                    Else
                        ' A click within 8 screen pixels of the first point closes the shape; the
                        ' world-space offset from PointSize is multiplied by CameraScale to get
                        ' pixels. For example, at scale 2 an offset of 3 gives 6 and closes.
                        ' Otherwise the moving end stays where the cursor left it and the new
                        ' point becomes the moving end.
                        If PointSize(SubtractPoint(InitialRoundedWorldPos, CurrentShape(0))) * CameraScale < 8 Then
                            FinishShape()
                        Else
                            CurrentShape.Add(InitialRoundedWorldPos)
                        End If
                    End If
                    Me.Refresh()
                Case EMode.DrawRectangle
                    CurrentShape.Clear()
                    ' Four corners plus a repeat of the first, so DrawLevel's line loop closes the
                    ' outline; MouseMove fills in the real corners.
                    For i As Integer = 0 To 4
                        CurrentShape.Add(InitialRoundedWorldPos)
                    Next
                    Me.Refresh()
                Case EMode.DrawEllipse
                    CurrentShape.Clear()
                    ' EllipseSides + 1 points, so that the first and last points meet at angles 0
                    ' and 2π.
                    For i As Integer = 0 To EllipseSides
                        CurrentShape.Add(InitialRoundedWorldPos)
                    Next
                    Me.Refresh()
                Case EMode.MoveActor
                    ' Requires Ctrl and Alt exactly, with no other modifier, to start a
                    ' rubber-band selection instead of a move.
                    If Control.ModifierKeys = (Keys.Control Or Keys.Alt) Then
                        SelectionRectVisible = True
                        SelectionRectPos = InitialRoundedWorldPos
                        SelectionRectSize = PointF.Empty
                        Me.Refresh()
                    Else
                        For Each act As Actor In Level.Actors
                            ' Stores each selected actor's starting location so the drag can add
                            ' the total offset to it.
                            If act.Info.IsSelected Then act.Info.DragStartLocation = act.Info.Location
                        Next
                    End If
                Case EMode.VertexEdit
                    If Control.ModifierKeys = (Keys.Control Or Keys.Alt) Then
                        SelectionRectVisible = True
                        SelectionRectPos = InitialRoundedWorldPos
                        SelectionRectSize = PointF.Empty
                        Me.Refresh()
                    Else
                        For Each vert As SelectedVert In SelectedVerts
                            ' Before the drag, an actor with any non-identity location, pivot,
                            ' rotation or scale goes through TransformPermamently, so the
                            ' world-space delta can be added directly to its model vertices.
                            TransformPermamentlyIfNeeded(vert.Actor)
                            vert.DragStartLocation = vert.Actor.Model.PolyList(vert.PolygonNum).Verts(vert.VertexNum)
                        Next
                    End If

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Calls TransformPermamently only when at least one of the five transform values differs from
    ''' zero, zero rotation or Scale.Identity.
    ''' </summary>
    Private Shared Sub TransformPermamentlyIfNeeded(ByVal actor As Actor)
        If actor.Info.Location <> Vector.Zero Or
                actor.Info.PrePivot <> Vector.Zero Or
                actor.Info.Rotation <> New Rotator(0, 0, 0) Or
                actor.Info.MainScale <> GlobalStuff.Scale.Identity Or
                actor.Info.PostScale <> GlobalStuff.Scale.Identity Then
            actor.TransformPermamently(True)
        End If
    End Sub
    Private Sub Viewport_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim NewPos As PointF = CoordsFromScreen(e.Location)
        NewPos.X = ToGrid(NewPos.X)
        NewPos.Y = ToGrid(NewPos.Y)

        ' The offset is shown while any button is held, and also while a freeform shape is in
        ' progress with no button held, where it measures from the last click.
        If (e.Button <> Windows.Forms.MouseButtons.None) Or (Mode = EMode.DrawFreeform And CurrentShape.Count > 0) Then
            RaiseEvent DeltaChanged(SubtractPoint(NewPos, InitialRoundedWorldPos))
        Else
            RaiseEvent DeltaChanged(PointF.Empty)
        End If

        If e.Button = Windows.Forms.MouseButtons.None Then
            If Mode = EMode.DrawFreeform And CurrentShape.Count > 0 Then
                ' Moves the freeform rubber-band end to the cursor between clicks.
                CurrentShape(CurrentShape.Count - 1) = NewPos
                Me.Refresh()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            Select Case Mode
                Case EMode.DrawRectangle
                    If CurrentShape.Count > 0 Then
                        ' Starts from the anchor-to-cursor offset. FromCenter doubles it and
                        ' places Start at the mirror of the cursor, so anchor (0,0) and cursor
                        ' (10,4) give size (20,8) and corners (-10,-4) to (10,4). Proportional
                        ' sets both sides to the larger of the two signed components, so (10,4)
                        ' becomes (10,10).
                        Dim NewSize As PointF = SubtractPoint(NewPos, InitialRoundedWorldPos)
                        If FromCenter Then NewSize = MultiplyPoint(NewSize, 2)
                        If Proportional Then
                            NewSize.X = Math.Max(NewSize.X, NewSize.Y)
                            NewSize.Y = NewSize.X
                        End If
                        Dim Start As PointF
                        If Not FromCenter Then
                            Start = InitialRoundedWorldPos
                        Else
                            If Proportional Then
                                Start = SubtractPoint(InitialRoundedWorldPos, MultiplyPoint(NewSize, 0.5F))
                            Else
                                Start = SubtractPoint(InitialRoundedWorldPos, SubtractPoint(NewPos, InitialRoundedWorldPos))
                            End If
                        End If
                        Dim Finish As PointF = AddPoint(Start, NewSize)

                        ' Corner order: Start, then (Finish.X, Start.Y), Finish, (Start.X,
                        ' Finish.Y), then back to Start.
                        CurrentShape(0) = Start
                        CurrentShape(1) = New PointF(Finish.X, Start.Y)
                        CurrentShape(2) = Finish
                        CurrentShape(3) = New PointF(Start.X, Finish.Y)
                        CurrentShape(4) = Start

                        Me.Refresh()
                    End If
                Case EMode.DrawEllipse
                    ' Radii come from the absolute offset. Without FromCenter, the click and the
                    ' cursor are opposite corners of a box: anchor (0,0) and cursor (20,10) give
                    ' center (10,5) and radii (10,5).
                    Dim halfSize As PointF = SubtractPoint(NewPos, InitialRoundedWorldPos)
                    halfSize.X = Math.Abs(halfSize.X)
                    halfSize.Y = Math.Abs(halfSize.Y)
                    If Proportional Then
                        Dim prop As Single = Math.Max(halfSize.X, halfSize.Y)
                        halfSize.X = prop
                        halfSize.Y = prop
                    End If
                    If Not FromCenter Then halfSize = MultiplyPoint(halfSize, 0.5F)

                    Dim pivot As PointF
                    If FromCenter Then
                        pivot = InitialRoundedWorldPos
                    Else
                        pivot = MultiplyPoint(AddPoint(InitialRoundedWorldPos, NewPos), 0.5F)
                    End If

                    For i As Integer = 0 To CurrentShape.Count - 1
                        ' Spreads angles evenly from 0 to 2π over the existing points; with N+1
                        ' points the step is 2π/N, and the last point lands back on the first.
                        Dim angle As Double = i / (CurrentShape.Count - 1) * 2 * Math.PI
                        CurrentShape(i) = New PointF(pivot.X + Math.Cos(angle) * halfSize.X,
                                                pivot.Y + Math.Sin(angle) * halfSize.Y)
                    Next

                    Me.Refresh()
                Case EMode.MoveActor
                    If Not SelectionRectVisible Then
                        For Each act As Actor In Level.Actors
                            If act.Info.IsSelected Then
                                ' The pixel offset is converted to world units and passed through
                                ' ToGrid, then added to the stored start. For example, at scale 2
                                ' a 30-pixel move gives 15 world units before rounding. The
                                ' rounding applies only to the offset, so an off-grid actor keeps
                                ' its remainder.
                                act.Info.Location.X = act.Info.DragStartLocation.X + ToGrid((e.Location.X - InitialMousePos.X) / CameraScale)
                                act.Info.Location.Y = act.Info.DragStartLocation.Y + ToGrid((e.Location.Y - InitialMousePos.Y) / CameraScale)
                                act.UpdateRenderInfo()
                            End If
                        Next
                        Me.Refresh()
                    End If
                Case EMode.VertexEdit
                    If Not SelectionRectVisible Then
                        Dim delta As PointF = SubtractPoint(NewPos, InitialRoundedWorldPos)
                        For Each vert As SelectedVert In SelectedVerts
                            ' Offset between the rounded cursor and the rounded anchor; Z is left
                            ' unchanged.
                            vert.Actor.Model.PolyList(vert.PolygonNum).Verts(vert.VertexNum) = vert.DragStartLocation + New Vector(delta.X, delta.Y, 0)
                        Next
                        For Each vert As SelectedVert In SelectedVerts
                            ' Clears every affected actor's flag first so the next loop rebuilds
                            ' each actor's render info once, however many of its vertices are
                            ' selected.
                            vert.Actor.Info.WasUpdated = False
                        Next

                        For Each vert As SelectedVert In SelectedVerts
                            If Not vert.Actor.Info.WasUpdated Then
                                vert.Actor.UpdateRenderInfo()
                                vert.Actor.Info.WasUpdated = True
                            End If
                        Next
                        Me.Refresh()
                    End If
            End Select
            ' Only MoveActor and VertexEdit ever show the rubber band, and both skip their drag
            ' while it is shown, so this just updates the signed extent.
            If SelectionRectVisible Then
                SelectionRectSize.X = NewPos.X - InitialRoundedWorldPos.X
                SelectionRectSize.Y = NewPos.Y - InitialRoundedWorldPos.Y
                Me.Refresh()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' Based on the camera at mouse down rather than step by step. Dragging right moves the
            ' camera left, so the world follows the cursor.
            CameraPosition.X = ClipCamCoords(InitialCameraPos.X - (e.Location.X - InitialMousePos.X) / CameraScale)
            CameraPosition.Y = ClipCamCoords(InitialCameraPos.Y - (e.Location.Y - InitialMousePos.Y) / CameraScale)
            Me.Refresh()
        End If
    End Sub

    Private Sub Viewport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        ' Rectangles and ellipses finish on release; freeform shapes finish by clicking near the
        ' start or pressing Enter.
        If (Mode = EMode.DrawRectangle Or Mode = EMode.DrawEllipse) And CurrentShape.Count > 0 Then FinishShape()
        ' Treated as a click only when the release is on the exact pixel of the press.
        If (Mode = EMode.MoveActor Or Mode = EMode.VertexEdit) And e.Location = InitialMousePos Then
            ' Ctrl alone toggles the actor under the cursor, and a right click keeps the current
            ' selection; any other click clears it first.
            Dim Add As Boolean = (Control.ModifierKeys = Keys.Control)
            Dim Right As Boolean = (e.Button = Windows.Forms.MouseButtons.Right)
            If Not Add And Not Right Then
                For Each act As Actor In Level.Actors
                    act.Info.IsSelected = False
                Next
            End If
            Dim pt As PointF = CoordsFromScreen(e.Location)
            ' Finds the topmost actor at the cursor; clicking empty space with a plain left click
            ' leaves nothing selected.
            Dim act2 As Actor = FindActorAt(pt)
            If Not act2 Is Nothing Then
                If Add Then
                    act2.Info.IsSelected = Not act2.Info.IsSelected
                Else
                    act2.Info.IsSelected = True
                End If
            End If
            ' Any click selection in vertex mode drops the picked vertices.
            If Mode = EMode.VertexEdit Then SelectedVerts.Clear()
            Me.Refresh()

            ' A right click shows the actor menu when anything is selected and the level menu
            ' otherwise.
            If Mode = EMode.MoveActor And Right Then
                Dim HasSelected As Boolean = False
                For Each act3 As Actor In Level.Actors
                    If act3.Info.IsSelected Then
                        HasSelected = True
                        Exit For
                    End If
                Next
                If HasSelected Then
                    ActorContextMenu.Show(Me, e.Location)
                Else
                    LevelContextMenu.Show(Me, e.Location)
                End If
            End If
        End If
        ' Picks vertices only of already selected actors whose rendered bounds meet the rectangle,
        ' storing the polygon and vertex indices of each vertex inside it.
        If Mode = EMode.VertexEdit And SelectionRectVisible Then
            Dim selectionRect As RectangleF = GetSelectionRect()
            SelectionRectVisible = False
            SelectedVerts.Clear()
            For Each act As Actor In Level.Actors
                If act.Info.IsSelected Then
                    If act.Info.RenderedBounds.IntersectsWith(selectionRect) Then
                        For Z As Integer = 0 To act.Info.RenderedModel.Polys.Count - 1
                            Dim poly As RenderedPoly = act.Info.RenderedModel.Polys(Z)
                            For V As Integer = 0 To poly.Verts.Length - 1
                                If selectionRect.Contains(poly.Verts(V)) Then
                                    SelectedVerts.Add(New SelectedVert With {.Actor = act, .PolygonNum = Z, .VertexNum = V})
                                End If
                            Next
                        Next
                    End If
                End If
            Next
            Me.Refresh()
        End If
        ' Replaces the whole selection with the actors whose rendered bounds lie entirely inside
        ' the rectangle; an actor that only partly overlaps is deselected.
        If Mode = EMode.MoveActor And SelectionRectVisible Then
            Dim selectionRect As RectangleF = GetSelectionRect()
            SelectionRectVisible = False
            For Each act As Actor In Level.Actors
                act.Info.IsSelected = False
                If selectionRect.Contains(act.Info.RenderedBounds) Then
                    act.Info.IsSelected = True
                End If
            Next
            Me.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Clamps one camera coordinate to the same ±32768 area that DrawLevel outlines.
    ''' </summary>
    Private Function ClipCamCoords(ByVal coord As Single) As Single
        If coord > 32768 Then
            Return 32768
        ElseIf coord < -32768 Then
            Return -32768
        Else
            Return coord
        End If
    End Function

    Private Sub FinishShape()
        ' Drops the trailing point: the freeform moving end, or the repeated closing corner of a
        ' rectangle or ellipse.
        CurrentShape.RemoveAt(CurrentShape.Count - 1)
        ' Reorders corners so corner 0 has the smallest X and Y, then runs through (maxX,minY),
        ' (maxX,maxY), (minX,maxY). For example, Start (10,10) and Finish (0,0) first give
        ' (10,10),(0,10),(0,0),(10,0); the Y swap gives (10,0),(0,0),(0,10),(10,10); the X swap
        ' gives (0,0),(10,0),(10,10),(0,10).
        If Mode = EMode.DrawRectangle Then
            If CurrentShape(3).Y < CurrentShape(0).Y Then
                ListSwap(CurrentShape, 3, 0)
                ListSwap(CurrentShape, 1, 2)
            End If
            If CurrentShape(1).X < CurrentShape(0).X Then
                ListSwap(CurrentShape, 0, 1)
                ListSwap(CurrentShape, 2, 3)
            End If
        End If
        Globals.FinalizeShape(CurrentShape)
        ' Cleared after FinalizeShape returns, so the next click starts a new shape.
        CurrentShape.Clear()
        Me.Refresh()
    End Sub

    Private Sub Viewport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape throws away the shape in progress without finalizing it.
                CurrentShape.Clear()
                Me.Refresh()
            Case Keys.Enter
                ' Enter finishes any shape in progress; for freeform, only the moving end is
                ' dropped.
                If CurrentShape.Count > 0 Then FinishShape()
            Case Keys.Delete
                ActorDelete()
                Me.Refresh()
            Case Keys.D
                If e.Shift Then
                    ActorDuplicate()
                    Me.Refresh()
                End If
            Case Keys.C
                If e.Control Then ActorCopy()
            Case Keys.X
                If e.Control Then
                    ActorCut()
                    Me.Refresh()
                End If
            Case Keys.V
                If e.Control Then
                    ActorPaste()
                    Me.Refresh()
                End If
            Case Keys.A
                If e.Shift Then
                    ActorSelectAll()
                    Me.Refresh()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Searches from the end of the list, so the actor drawn last, which is on top, wins. Brush
    ''' actors get their bounds padded by 4 screen pixels, then match only within 4 screen pixels of
    ''' an edge, including the closing edge from the last vertex back to the first through Mod.
    ''' Other actors match anywhere inside their bounds.
    ''' </summary>
    Public Function FindActorAt(ByVal pos As PointF) As Actor
        For i As Integer = Level.Actors.Count - 1 To 0 Step -1
            Dim act As Actor = Level.Actors(i)
            If act.Info.IsHiddenEd Then Continue For

            Dim bounds As RectangleF = act.Info.RenderedBounds
            If Not act.Model Is Nothing Then
                bounds.X -= 4 / CameraScale
                bounds.Y -= 4 / CameraScale
                bounds.Width += 8 / CameraScale
                bounds.Height += 8 / CameraScale
                If bounds.Contains(pos) Then
                    For Each poly As RenderedPoly In act.Info.RenderedModel.Polys
                        For P As Integer = 0 To poly.Verts.Length - 1
                            Dim p1 As PointF = poly.Verts(P)
                            Dim p2 As PointF = poly.Verts((P + 1) Mod poly.Verts.Length)
                            If PointTouchesLine(p1, p2, pos, 4 / CameraScale) Then Return act
                        Next
                    Next
                End If
            Else
                If bounds.Contains(pos) Then Return act
            End If
        Next
        Return Nothing
    End Function

    Private Sub menuDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDuplicate.Click
        ActorDuplicate()
        Me.Refresh()
    End Sub

    Private Sub menuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuCopy.Click
        ActorCopy()
        Me.Refresh()
    End Sub

    Private Sub menuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPaste.Click
        ActorPaste()
        Me.Refresh()
    End Sub

    Private Sub menuDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuDelete.Click
        ActorDelete()
        Me.Refresh()
    End Sub

    Private Sub menuSolid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSolid.Click
        SetSolidity(ESolidity.Solid)
    End Sub

    Private Sub menuSemisolid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSemisolid.Click
        SetSolidity(ESolidity.Semisolid)
    End Sub

    Private Sub menuNonsolid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuNonsolid.Click
        SetSolidity(ESolidity.Nonsolid)
    End Sub
    Private Sub SetSolidity(ByVal solidity As ESolidity)
        ' Only brush actors (those with a Model) get a solidity change; other selected actors are
        ' left as they are.
        ForEachSelectedActor(
    Sub(act As Actor)
        If Not act.Model Is Nothing Then
            act.SetSolidity(solidity)
            act.UpdateRenderInfo()
        End If
    End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuAdditive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAdditive.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then
                act.SetProp("CsgOper", "CSG_Add")
                act.UpdateRenderInfo()
            End If
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuSubtractive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSubtractive.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then
                act.SetProp("CsgOper", "CSG_Subtract")
                act.UpdateRenderInfo()
            End If
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuMirrorX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuMirrorX.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then
                With act.Info
                    ' Mirrors the brush by negating its main scale on X; the model itself is left
                    ' unchanged.
                    .MainScale.Factor.X *= -1
                End With
                act.UpdateRenderInfo()
            End If
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuMirrorY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuMirrorY.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then
                With act.Info
                    .MainScale.Factor.Y *= -1
                End With
                act.UpdateRenderInfo()
            End If
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuTransformPermamently_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuTransformPermamently.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then act.TransformPermamently(False)
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuVertsToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuVertsToGrid.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then
                BrushAlignToGrid(act.Model)
                act.UpdateRenderInfo()
            End If
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuTesselate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuTesselate.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            If Not act.Model Is Nothing Then
                act.Model.Tesselate()
                act.UpdateRenderInfo()
            End If
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuResetRotation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuResetRotation.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            act.Info.Rotation = New Rotator(0, 0, 0)
            act.UpdateRenderInfo()
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuResetScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuResetScale.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            act.Info.MainScale = GlobalStuff.Scale.Identity
            act.Info.PostScale = GlobalStuff.Scale.Identity
            act.UpdateRenderInfo()
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuResetLocation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuResetLocation.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            act.Info.Location = Vector.Zero
            act.Info.PrePivot = Vector.Zero
            act.UpdateRenderInfo()
        End Sub)
        Me.Refresh()
    End Sub

    Private Sub menuLocationToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuLocationToGrid.Click
        ForEachSelectedActor(
        Sub(act As Actor)
            act.Info.Location = ToGrid(act.Info.Location)
            act.UpdateRenderInfo()
        End Sub)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Moves the selected actors, in their current order, to just after the builder brush. If there
    ''' is no builder brush, FindIndex returns -1, so they go to index 0.
    ''' </summary>
    Private Sub menuToFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuToFirst.Click
        Dim selAct As New List(Of Actor)
        ForEachSelectedActor(Sub(act As Actor) selAct.Add(act))
        Level.Actors.RemoveAll(Function(act As Actor) act.Info.IsSelected)
        Dim index As Integer = Level.Actors.FindIndex(Function(act As Actor) act.Info.IsBuilderBrush)
        Level.Actors.InsertRange(index + 1, selAct)
        Me.Refresh()
    End Sub

    Private Sub menuToLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuToLast.Click
        Dim selAct As New List(Of Actor)
        ForEachSelectedActor(Sub(act As Actor) selAct.Add(act))
        Level.Actors.RemoveAll(Function(act As Actor) act.Info.IsSelected)
        ' Moves the selected actors, in their current order, to the end of the list so they are
        ' drawn last and found first.
        Level.Actors.AddRange(selAct)
        Me.Refresh()
    End Sub

    Private Sub menuPasteHere_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuPasteHere.Click
        ' Pastes at the rounded right-click point, with Z taken from Form1's nuZPos control.
        Dim newPos As New Vector(InitialRoundedWorldPos.X, InitialRoundedWorldPos.Y, Convert.ToSingle(My.Forms.Form1.nuZPos.Value))
        ActorPasteAt(newPos)
        Me.Refresh()
    End Sub

    Private Sub AddActorHere(ByVal className As String)
        ' Placed at the snapped point of the right-click, standing on the floor of the Z range.
        Dim act As New Actor(className, className)
        Dim listed As ActorClass = ActorClasses.Find(Function(c As ActorClass) c.ClassName = className)
        Dim collisionHeight As Single = 0
        ' The class's collision height counts only when the class is listed and the string is not
        ' empty; otherwise it is 0.
        If listed IsNot Nothing AndAlso listed.CollisionHeight <> "" Then collisionHeight = StrToNum(listed.CollisionHeight)
        ' For example, ZPos 0, Height 256 and collision height 40 give Z = 0 - 128 + 40 = -88.
        act.Info.Location = New Vector(InitialRoundedWorldPos.X, InitialRoundedWorldPos.Y, Globals.ZPos - Globals.Height / 2 + collisionHeight)
        act.UpdateRenderInfo()
        Level.Actors.Add(act)
        Me.Refresh()
    End Sub

    Private Sub menuAddLight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAddLight.Click
        AddActorHere("Light")
    End Sub

    Private Sub menuAddPathNode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAddPathNode.Click
        AddActorHere("PathNode")
    End Sub

    Private Sub menuAddPlayerStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAddPlayerStart.Click
        AddActorHere("PlayerStart")
    End Sub

    Private Sub menuAddActor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuAddActor.Click
        ' Uses the combo box index directly into ActorClasses, so the combo's items must be in the
        ' same order as that list.
        AddActorHere(ActorClasses(My.Forms.Form1.cmbActorClass.SelectedIndex).ClassName)
    End Sub
    Private Sub menuLevelProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuLevelProperties.Click
        Globals.LevelProperties()
    End Sub

    ''' <summary>
    ''' Opens the properties dialog only when exactly one actor is selected; finding a second
    ''' selected actor exits at once.
    ''' </summary>
    Private Sub menuActorProps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuActorProps.Click
        Dim HasSelected As Boolean = False
        Dim OnlySelected As Actor = Nothing

        For Each Actor As Actor In Globals.Level.Actors
            If Actor.Info.IsSelected Then
                If HasSelected Then Exit Sub
                HasSelected = True
                OnlySelected = Actor
            End If
        Next
        If Not HasSelected Then Exit Sub

        ' Reloads the actor's info and repaints only when the dialog returns True.
        If ActorPropsForm.ShowForActor(OnlySelected) Then
            OnlySelected.LoadActorInfo()
            Me.Refresh()
        End If
    End Sub

End Class
