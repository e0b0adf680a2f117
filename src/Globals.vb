' Holds the editor's shared state: the current mode, build mode, CSG flag, grid steps and the
' loaded level. It also holds the operations that build and edit that level's actors.
' FinalizeShape turns a 2D outline into a brush actor: it validates the points, splits them with
' ConcaveToConvex, builds faces for the current BuildMode, recenters the brush on its averaged,
' grid-snapped origin, textures it and adds it to Level. The copy, cut, duplicate, delete and
' paste operations all work on actors whose Info.IsSelected is set, and clipboard transfer is text
' written by T3DMap.ToString and read back by ParseString. ZPos, Height, BrushApplyTextures and
' the bevel build read Form1's controls directly.
Imports System.Windows.Forms
Imports System.Drawing

Public Module Globals
    Public Enum EMode As Integer
        MoveActor = 0
        VertexEdit = 1
        Ruler = 2
        DrawFreeform = 3
        DrawRectangle = 4
        DrawEllipse = 5
    End Enum
    Public Enum EBuildMode As Integer
        Sheet = 0
        Extrude = 1
        ExtrudeToPoint = 2
        ExtrudeToBevel = 3
    End Enum
    Public Mode As EMode
    ''' <summary>
    ''' Chooses which Select Case branch FinalizeShape uses to build faces; Sheet also sets
    ''' PolyFlags on the brush.
    ''' </summary>
    Public BuildMode As EBuildMode
    ''' <summary>
    ''' True writes CSG_Add into the new brush's CsgOper property, False writes CSG_Subtract.
    ''' </summary>
    Public CsgAdditive As Boolean
    Public EllipseSides As Byte
    Public FromCenter As Boolean
    Public Proportional As Boolean
    ''' <summary>
    ''' When set, FinalizeShape tesselates the model before texturing, so the textures land on the
    ''' resulting polygons.
    ''' </summary>
    Public Tesselated As Boolean
    Public Class ActorClass
        Public ClassName As String
        Public DisplayedName As String
        Public CollisionHeight As String
        ''' <summary>
        ''' VB string equality treats Nothing as equal to "", so ClassName is returned for an unset
        ''' name as well as an empty one.
        ''' </summary>
        Public Function GetDisplayedName() As String
            If DisplayedName = "" Then Return ClassName
            Return DisplayedName
        End Function
    End Class
    Public ActorClasses As New List(Of ActorClass)

    Public Level As New T3DMap(True)
    Public LevelFileName As String = ""

    ''' <summary>
    ''' Snapping step for ToGrid; ActorDuplicate also uses it as the X/Y offset of copies.
    ''' </summary>
    Public Grid As Single = 16
    Public RotGrid As Integer = 8192

    ''' <summary>
    ''' In the min/max mode the brush sits midway: for nuZMin 0 and nuZMax 128 this returns 64.
    ''' </summary>
    Public ReadOnly Property ZPos() As Single
        Get
            If Form1.rbZPosHeight.Checked Then Return Form1.nuZPos.Value
            Return (Form1.nuZMin.Value + Form1.nuZMax.Value) / 2
        End Get
    End Property
    ''' <summary>
    ''' Math.Abs makes the result independent of which of the min and max fields holds the larger
    ''' value.
    ''' </summary>
    Public ReadOnly Property Height() As Single
        Get
            If Form1.rbZPosHeight.Checked Then Return Form1.nuHeight.Value
            Return Math.Abs(Form1.nuZMax.Value - Form1.nuZMin.Value)
        End Get
    End Property

    ''' <summary>
    ''' Math.Round uses banker's rounding at .5: with Grid 16, 24 gives 1.5, then 2, then 32, but 8
    ''' gives 0.5, then 0, then 0.
    ''' </summary>
    Public Function ToGrid(ByVal num As Single) As Single
        Return Math.Round(num / Grid) * Grid
    End Function
    Public Function ToGrid(ByVal vect As Vector) As Vector
        vect.X = ToGrid(vect.X)
        vect.Y = ToGrid(vect.Y)
        vect.Z = ToGrid(vect.Z)
        Return vect
    End Function

    ''' <summary>
    ''' pts is a closed 2D loop in which the last point joins back to the first; any failed check
    ''' shows a message and adds nothing to the level.
    ''' </summary>
    Public Sub FinalizeShape(ByVal pts As List(Of PointF))
        If pts.Count < 3 Then
            MessageBox.Show("Bad shape: Not enough vertices.")
            Return
        End If

        For i As Integer = 0 To pts.Count - 1
            Dim p1 As PointF = pts.Item(i)
            ' Mod wraps the last point onto the first, so an outline that repeats its start point
            ' at the end fails as a zero-length side.
            Dim p2 As PointF = pts.Item((i + 1) Mod pts.Count)

            If p1 = p2 Then
                MessageBox.Show("Bad shape: Zero-length sides.")
                Return
            End If
        Next

        ' A Nothing result stops the build before any actor is created.
        Dim processed As List(Of Maths.ProcessedPolygon) = ConcaveToConvex(pts)
        If processed Is Nothing Then Return

        Dim brush As New Actor("Brush", "Brush")
        brush.Info.Location.Z = ZPos
        brush.Model = New Model
        brush.Model.Name = "Brush"
        brush.SetProp("Brush", "Model'MyLevel.Brush'")
        brush.SetProp("CsgOper", If(CsgAdditive, "CSG_Add", "CSG_Subtract"))

        If BuildMode = EBuildMode.Sheet Then brush.SetProp("PolyFlags", 264)

        ' Adds one cap face per convex piece at the given Z; facingUp False walks the vertices
        ' backwards so the bottom cap's winding is opposite to the top cap's.
        Dim doside = Sub(ByVal zPosition As Single, ByVal facingUp As Boolean)
                         For Each proc As Maths.ProcessedPolygon In processed
                             Dim poly As New Polygon
                             Dim start, [end], iter As Integer

                             If facingUp Then
                                 start = 0
                                 [end] = proc.Verts.Count - 1
                                 iter = 1
                             Else
                                 start = proc.Verts.Count - 1
                                 [end] = 0
                                 iter = -1
                             End If

                             For i As Integer = start To [end] Step iter
                                 Dim p As PointF = proc.Verts.Item(i).Vert
                                 poly.Verts.Add(New Vector(p.X, p.Y, zPosition))
                             Next

                             brush.Model.PolyList.Add(poly)
                         Next
                     End Sub

        'Relative origin
        Dim relativeOrigin As PointF
        ' relativeOrigin starts at (0,0), and the average of the points is snapped to the grid:
        ' the square (0,0),(32,0),(32,32),(0,32) gives (16,16), which stays (16,16) on grid 16.
        For Each p As PointF In pts
            relativeOrigin = AddPoint(relativeOrigin, p)
        Next
        relativeOrigin = MultiplyPoint(relativeOrigin, 1 / pts.Count)
        relativeOrigin.X = ToGrid(relativeOrigin.X)
        relativeOrigin.Y = ToGrid(relativeOrigin.Y)

        ' Solid modes centre the brush on local Z 0, from -Height/2 to +Height/2, and add side
        ' faces only for edges not flagged InnerEdge.
        Select Case BuildMode
            Case EBuildMode.Sheet
                doside(0, True)

            ' For Height 128 the caps sit at +64 and -64, and each outline edge becomes a quad
            ' joining them.
            Case EBuildMode.Extrude
                doside(Height / 2, True)
                doside(-Height / 2, False)
                For Each proc As Maths.ProcessedPolygon In processed
                    For i As Integer = 0 To proc.Verts.Count - 1
                        If proc.Verts.Item(i).InnerEdge Then Continue For

                        Dim p1 As PointF = proc.GetVert(i).Vert
                        Dim p2 As PointF = proc.GetVert(i + 1).Vert

                        Dim poly As New Polygon
                        poly.Verts.Add(New Vector(p1.X, p1.Y, -Height / 2))
                        poly.Verts.Add(New Vector(p2.X, p2.Y, -Height / 2))
                        poly.Verts.Add(New Vector(p2.X, p2.Y, Height / 2))
                        poly.Verts.Add(New Vector(p1.X, p1.Y, Height / 2))
                        brush.Model.PolyList.Add(poly)
                    Next
                Next

            Case EBuildMode.ExtrudeToPoint
                doside(-Height / 2, False)
                ' The apex sits above relativeOrigin at the top height; this mode builds no top
                ' cap.
                Dim apex As New Vector(relativeOrigin.X, relativeOrigin.Y, Height / 2)
                For Each proc As Maths.ProcessedPolygon In processed
                    For i As Integer = 0 To proc.Verts.Count - 1
                        If proc.Verts.Item(i).InnerEdge Then Continue For

                        Dim p1 As PointF = proc.GetVert(i).Vert
                        Dim p2 As PointF = proc.GetVert(i + 1).Vert

                        Dim poly As New Polygon
                        poly.Verts.Add(New Vector(p1.X, p1.Y, -Height / 2))
                        poly.Verts.Add(New Vector(p2.X, p2.Y, -Height / 2))
                        poly.Verts.Add(apex)
                        brush.Model.PolyList.Add(poly)
                    Next
                Next

            Case EBuildMode.ExtrudeToBevel
                ' The top outline is scaled toward relativeOrigin: with scale 0.5, origin (16,16)
                ' and p1 (32,0), (16,-16) becomes (8,-8), giving (24,8).
                Dim scale As Single = Form1.nuBevelScale.Value
                doside(-Height / 2, False)
                For Each proc As Maths.ProcessedPolygon In processed
                    For i As Integer = 0 To proc.Verts.Count - 1
                        If proc.Verts.Item(i).InnerEdge Then Continue For

                        Dim p1 As PointF = proc.GetVert(i).Vert
                        Dim p2 As PointF = proc.GetVert(i + 1).Vert
                        Dim bevP1 As PointF = AddPoint(MultiplyPoint(SubtractPoint(p1, relativeOrigin), scale), relativeOrigin)
                        Dim bevP2 As PointF = AddPoint(MultiplyPoint(SubtractPoint(p2, relativeOrigin), scale), relativeOrigin)

                        Dim poly As New Polygon
                        poly.Verts.Add(New Vector(p1.X, p1.Y, -Height / 2))
                        poly.Verts.Add(New Vector(p2.X, p2.Y, -Height / 2))
                        poly.Verts.Add(New Vector(bevP2.X, bevP2.Y, Height / 2))
                        poly.Verts.Add(New Vector(bevP1.X, bevP1.Y, Height / 2))
                        brush.Model.PolyList.Add(poly)
                    Next
                Next

                ' Top cap made of the scaled vertices in forward order, the same winding doside
                ' uses for an upward cap.
                For Each proc As Maths.ProcessedPolygon In processed
                    Dim poly As New Polygon
                    For Each vert As Maths.ProcessedVert In proc.Verts
                        Dim bevP As PointF = AddPoint(MultiplyPoint(SubtractPoint(vert.Vert, relativeOrigin), scale), relativeOrigin)
                        poly.Verts.Add(New Vector(bevP.X, bevP.Y, Height / 2))
                    Next
                    brush.Model.PolyList.Add(poly)
                Next
        End Select

        For Each p As Polygon In brush.Model.PolyList
            p.ResetOrigin()
        Next

        ' Moving the actor by +relativeOrigin while moving every vertex and polygon origin by
        ' -relativeOrigin keeps world positions the same but puts the actor's pivot at the outline
        ' centre; Z is untouched, because Location.Z already holds ZPos.
        Dim lastTranslation As New Vector(relativeOrigin.X, relativeOrigin.Y, 0)
        brush.Info.Location += lastTranslation
        For Each poly As Polygon In brush.Model.PolyList
            poly.Origin -= lastTranslation
            For i As Integer = 0 To poly.Verts.Count - 1
                Dim vec As Vector = poly.Verts.Item(i)
                vec -= lastTranslation
                poly.Verts.Item(i) = vec
            Next
        Next

        If Tesselated Then brush.Model.Tesselate()
        BrushApplyTextures(brush.Model)
        brush.UpdateRenderInfo()
        Level.Actors.Add(brush)
    End Sub

    ''' <summary>
    ''' Clones are collected and added after the loop, because adding to Level.Actors during For
    ''' Each would throw; each original is deselected, and each copy is offset by one grid step in X
    ''' and Y.
    ''' </summary>
    Public Sub ActorDuplicate()
        Dim duped As New List(Of Actor)
        For Each act As Actor In Level.Actors
            If act.Info.IsSelected Then
                Dim newAct As Actor = act.Clone
                newAct.Info.Location += New Vector(Grid, Grid, 0)
                newAct.UpdateRenderInfo()
                duped.Add(newAct)

                act.Info.IsSelected = False
            End If
        Next
        Level.Actors.AddRange(duped)
    End Sub
    Private Function GetSelectedActorsText() As String

        ' A temporary map that receives only the selected actors, so its text export holds just
        ' the selection.
        Dim t3d As New T3DMap(False)
        For Each act As Actor In Level.Actors
            If act.Info.IsSelected Then t3d.Actors.Add(act)
        Next

        Return t3d.ToString()
    End Function

    Public Sub ActorCopy()
        Clipboard.SetText(GetSelectedActorsText())
    End Sub
    Public Sub ActorCut()
        Clipboard.SetText(GetSelectedActorsText())
        ActorDelete()
    End Sub
    ''' <summary>
    ''' Clears the old selection first, so afterwards the pasted actors are the only selected ones;
    ''' they are offset by a fixed 32 units rather than by Grid.
    ''' </summary>
    Public Sub ActorPaste()
        For Each act As Actor In Level.Actors
            act.Info.IsSelected = False
        Next

        Dim t3d As New T3DMap(False)
        t3d.ParseString(Clipboard.GetText())

        For Each act As Actor In t3d.Actors
            act.Info.Location += New Vector(32, 32, 0)
            act.Info.IsSelected = True
            act.Info.IsBuilderBrush = False
            act.UpdateRenderInfo()
        Next

        Level.Actors.AddRange(t3d.Actors)
    End Sub
    ''' <summary>
    ''' Relies on ActorPaste leaving only the pasted actors selected, then shifts them so their
    ''' average location moves to pos by a grid-snapped offset: an average X of 100 and pos X 200
    ''' give 100/16 = 6.25, rounded to 6, so a shift of 96.
    ''' </summary>
    Public Sub ActorPasteAt(ByVal pos As Vector)
        ActorPaste()

        Dim c As Integer = 0
        Dim averagePoint As Vector = Vector.Zero

        Call ForEachSelectedActor(Sub(ByVal act As Actor)
                                      c += 1
                                      averagePoint += act.Info.Location
                                  End Sub)

        averagePoint /= c
        Call ForEachSelectedActor(Sub(ByVal act As Actor)
                                      act.Info.Location += Globals.ToGrid(pos - averagePoint)
                                      act.UpdateRenderInfo()
                                  End Sub)
    End Sub

    Public Sub ActorDelete()
        Level.Actors.RemoveAll(Function(x) x.Info.IsSelected)
    End Sub
    Public Sub ActorSelectAll()
        For Each act As Actor In Level.Actors
            ' Never selects the builder brush or the LevelInfo actor.
            If Not act.Info.IsBuilderBrush And Not (act.Class = "LevelInfo") Then act.Info.IsSelected = True
        Next
    End Sub

    Public Sub BrushAlignToGrid(ByVal model As Model)
        For Each poly As Polygon In model.PolyList
            For i As Integer = 0 To poly.Verts.Count - 1
                poly.Verts.Item(i) = ToGrid(poly.Verts.Item(i))
            Next
        Next
    End Sub
    ''' <summary>
    ''' CalcNormals must run before the normals are read; 1/√2 is the Z of a unit normal tilted 45°,
    ''' so an exact +0.7071 counts as wall while an exact -0.7071 counts as floor.
    ''' </summary>
    Public Sub BrushApplyTextures(ByVal model As Model)
        Dim texCeil As String = Form1.tbTexCeil.Text
        Dim texWall As String = Form1.tbTexWal.Text
        Dim texFloor As String = Form1.tbTexFlr.Text

        model.CalcNormals()
        Dim threshold As Double = 1 / Math.Sqrt(2)
        For Each poly As Polygon In model.PolyList
            If poly.Normal.Z > threshold Then
                poly.Texture = texCeil
            ElseIf poly.Normal.Z <= -threshold Then
                poly.Texture = texFloor
            Else
                poly.Texture = texWall
            End If
        Next
    End Sub

    Public Delegate Sub ActorDelegate(ByVal act As Actor)
    Public Sub ForEachSelectedActor(ByVal func As ActorDelegate)
        For Each act As Actor In Level.Actors
            If act.Info.IsSelected Then func(act)
        Next
    End Sub
    ''' <summary>
    ''' Calls func for each actor in Level.Actors with no filter.
    ''' </summary>
    Public Sub ForEachVisibleActor(ByVal func As ActorDelegate)
        For Each act As Actor In Level.Actors
            func(act)
        Next
    End Sub

    ''' <summary>
    ''' Opens the property form for the first LevelInfo actor found and does nothing if there is
    ''' none.
    ''' </summary>
    Public Sub LevelProperties()
        For Each act As Actor In Level.Actors
            If (act.Class = "LevelInfo") Then
                ActorPropsForm.ShowForActor(act)
                Exit For
            End If
        Next
    End Sub
End Module
