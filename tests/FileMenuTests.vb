''' <summary>The main window's File menu: levels opened and saved as T3D files.</summary>
Public Class FileMenuTests
    ''' <summary>
    ''' Four actors: a LevelInfo with a title, an empty builder brush, a subtractive brush that is
    ''' scaled, rotated and moved, and a light.
    ''' </summary>
    Friend Const Sample As String =
"Begin Map
Begin Actor Class=LevelInfo Name=LevelInfo0
    Title=""Old""
End Actor
Begin Actor Class=Brush Name=Brush
    Begin Brush Name=Brush
        Begin PolyList
        End PolyList
    End Brush
End Actor
Begin Actor Class=Brush Name=Brush3
    Begin Brush Name=Model3
        Begin PolyList
            Begin Polygon Texture=Wall Flags=8 Link=0
                Vertex 16.000000,0.000000,0.000000
                Vertex 0.000000,16.000000,0.000000
                Vertex 0.000000,0.000000,0.000000
            End Polygon
        End PolyList
    End Brush
    CsgOper=CSG_Subtract
    Location=(X=100.000000,Y=50.000000,Z=0.000000)
    Rotation=(Yaw=16384)
    MainScale=(Scale=(X=2.000000),SheerAxis=SHEER_ZX)
End Actor
Begin Actor Class=Light Name=Light0
    Location=(X=-64.000000,Y=32.000000,Z=0.000000)
End Actor
End Map"

    <Fact>
    Public Sub OpensALevelPlacedAndSavesItBack()
        Dim path As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(path, Sample)
        WithWindow(Sub(form)
                       form.OpenLevel(path)
                       Assert.Equal(path, LevelFileName)
                       Assert.Equal(4, Level.Actors.Count)
                       ' Scaled twice along X, turned a quarter round and moved by Location.
                       Dim placed() As PointF = Level.Actors(2).Info.RenderedModel.Polys(0).Verts
                       ' The vertex (16, 0) is scaled to (32, 0), turned to (0, 32) and moved to
                       ' (100, 82). The vertex (0, 16) turns to (−16, 0) and moves to (84, 50),
                       ' and (0, 0) moves to (100, 50).
                       Dim expected() As PointF = {New PointF(100, 82), New PointF(84, 50), New PointF(100, 50)}
                       For i As Integer = 0 To 2
                           Assert.Equal(expected(i).X, placed(i).X, 3)
                           Assert.Equal(expected(i).Y, placed(i).Y, 3)
                       Next
                       ' The light at (−64, 32) draws a 32 by 32 sprite centred on it, giving a
                       ' corner at (−80, 16).
                       Assert.Equal(New RectangleF(-80, 16, 32, 32), Level.Actors(3).Info.RenderedBounds)

                       ' OpenLevel set LevelFileName, so Save overwrites the same temporary file
                       ' without a dialog.
                       form.menuSave.PerformClick()
                       Dim saved As String = IO.File.ReadAllText(path)
                       Assert.Contains("Title=""Old""", saved)
                       ' The writer puts Flags before Texture and writes every MainScale field out
                       ' in full.
                       Assert.Contains("Begin Polygon Flags=8 Texture=Wall Link=0", saved)
                       Assert.Contains("MainScale=(Scale=(X=2.000000,Y=1.000000,Z=1.000000),SheerAxis=SHEER_ZX,SheerRate=0.000000)", saved)
                       ' Parsing the saved file and writing it again must give identical text.
                       Assert.Equal(saved, T3DMap.FromFile(path).ToString())
                   End Sub)
    End Sub

    <Fact>
    Public Sub NewStartsTheDefaultLevel()
        WithWindow(Sub(form)
                       ' A stale name and an emptied level show that New replaces both.
                       LevelFileName = "old.t3d"
                       Level.Actors.Clear()
                       form.menuNew.PerformClick()
                       Assert.Equal("", LevelFileName)
                       Assert.Equal({"LevelInfo", "Brush"}, Level.Actors.ConvertAll(Function(act) act.Class))
                       Assert.True(Level.Actors(1).Info.IsBuilderBrush)
                   End Sub)
    End Sub

    <Fact>
    Public Sub EndActorBeforeBeginActorIsAParseError()
        ' xUnit's Throws matches the exact type, so the parser must throw Exception itself rather
        ' than a subclass.
        Assert.Throws(Of Exception)(Sub() T3DMap.FromString("End Actor"))
    End Sub
End Class
