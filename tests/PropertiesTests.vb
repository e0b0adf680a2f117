''' <summary>The actor properties dialog and the level properties form, as their menus open them.</summary>
Public Class PropertiesTests
    ''' <summary>
    ''' A selected light with one extra property, its Info refreshed, added to the level.
    ''' </summary>
    Private Shared Function SelectedLight() As Actor
        Dim light As New Actor("Light", "Light0")
        light.SetProp("LightBrightness", "64")
        light.UpdateRenderInfo()
        light.Info.IsSelected = True
        Level.Actors.Add(light)
        Return light
    End Function

    <Fact>
    Public Sub ActorPropertiesOkAppliesTheEditedLines()
        WithWindow(Sub(form)
                       Dim light As Actor = SelectedLight()
                       WhenShown(Sub()
                                     Dim dialog As ActorPropsForm = OpenDialog(Of ActorPropsForm)()
                                     Assert.Contains("Light0", dialog.Text)
                                     ' Edits the Location line the dialog shows, then appends a
                                     ' line that is not a property, which OK drops, and an
                                     ' indented bHidden line, which is trimmed before it is read.
                                     dialog.tbProperties.Text = dialog.tbProperties.Text.Replace("(X=0.000000,Y=0.000000,", "(X=64.000000,Y=32.000000,") & vbCrLf & "not a property" & vbCrLf & "  bHidden=True"
                                     dialog.btnOK.PerformClick()
                                 End Sub)
                       ' The dialog's actions are queued before the click, because the modal
                       ' dialog does not return until it is closed.
                       form.Viewport1.menuActorProps.PerformClick()
                       Assert.Equal(New Vector(64, 32, 0), light.Info.Location)
                       ' The new Location (64, 32) with a 32 by 32 sprite centred on it gives a
                       ' corner at (48, 16).
                       Assert.Equal(New RectangleF(48, 16, 32, 32), light.Info.RenderedBounds)
                       Assert.Equal("64", light.GetProp("LightBrightness"))
                       Assert.Equal("True", light.GetProp("bHidden"))
                       ' The total is what SaveActorInfo wrote plus bHidden. The junk line adds
                       ' nothing.
                       Assert.Equal(5, light.Properties.Count)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ActorPropertiesCancelChangesNothing()
        WithWindow(Sub(form)
                       Dim light As Actor = SelectedLight()
                       WhenShown(Sub()
                                     Dim dialog As ActorPropsForm = OpenDialog(Of ActorPropsForm)()
                                     ' Cancel returns before the properties are cleared, so the
                                     ' typed text is thrown away.
                                     dialog.tbProperties.Text = "Location=(X=64)"
                                     dialog.btnCancel.PerformClick()
                                 End Sub)
                       form.Viewport1.menuActorProps.PerformClick()
                       Assert.Equal(Vector.Zero, light.Info.Location)
                       Assert.Equal("64", light.GetProp("LightBrightness"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub LevelMenuPropertiesEditTheLevelInfoThatIsSaved()
        WithWindow(Sub(form)
                       WhenShown(Sub()
                                     Dim dialog As ActorPropsForm = OpenDialog(Of ActorPropsForm)()
                                     dialog.tbProperties.AppendText(vbCrLf & "Title=""Deep halls""")
                                     dialog.btnOK.PerformClick()
                                 End Sub)
                       form.Viewport1.menuLevelProperties.PerformClick()
                       ' The value after the equals sign is kept as written, quotes included.
                       Assert.Equal("""Deep halls""", Level.Actors(0).GetProp("Title"))
                       Assert.Contains("Title=""Deep halls""", Level.ToString())
                   End Sub)
    End Sub

    <Fact>
    Public Sub LevelPropertiesFormSetsTitleAndAuthorThatAreSaved()
        Dim path As String = IO.Path.GetTempFileName()
        WithWindow(Sub(form)
                       LevelFileName = path
                       ' Stored with quotes, the title is shown without them in the form. When
                       ' saved, Title and Author get quotes but Song does not.
                       Level.Actors(0).SetProp("Title", """Old""")
                       WhenShown(Sub()
                                     Dim dialog As LevelPropsForm = OpenDialog(Of LevelPropsForm)()
                                     Assert.Equal("Old", dialog.tbTitle.Text)
                                     dialog.tbTitle.Text = "Deep halls"
                                     dialog.tbAuthor.Text = "Someone"
                                     dialog.tbSong.Text = "Music'Halls.Halls'"
                                     dialog.btnOK.PerformClick()
                                 End Sub)
                       form.menuLevelProps.PerformClick()
                       form.menuSave.PerformClick()
                   End Sub)
        ' Read after WithWindow returns, once the save has been done.
        Dim saved As String = IO.File.ReadAllText(path)
        Assert.Contains("Title=""Deep halls""", saved)
        Assert.Contains("Author=""Someone""", saved)
        Assert.Contains("Song=Music'Halls.Halls'", saved)
        Assert.DoesNotContain("IdealPlayerCount", saved)
    End Sub

    <Fact>
    Public Sub AdvancedOpensTheLevelInfoProperties()
        WithWindow(Sub(form)
                       WhenShown(Sub()
                                     Dim dialog As LevelPropsForm = OpenDialog(Of LevelPropsForm)()
                                     dialog.tbTitle.Text = "Typed"
                                     ' Queued before the link is clicked, because the link opens a
                                     ' second modal dialog.
                                     WhenShown(Sub()
                                                   Dim advanced As ActorPropsForm = OpenDialog(Of ActorPropsForm)()
                                                   Assert.Contains("LevelInfo", advanced.Text)
                                                   Assert.Contains("Title=""Typed""", advanced.tbProperties.Text)
                                                   advanced.tbProperties.AppendText(vbCrLf & "Author=""Advanced""")
                                                   advanced.btnOK.PerformClick()
                                               End Sub)
                                     Raise(dialog.lnkAdvanced, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(dialog.lnkAdvanced.Links(0)))
                                     ' The title typed in the form before Advanced was opened
                                     ' reaches the properties, and the author added there comes
                                     ' back into the form, while the typed title stays.
                                     Assert.Equal("Advanced", dialog.tbAuthor.Text)
                                     Assert.Equal("Typed", dialog.tbTitle.Text)
                                     dialog.btnOK.PerformClick()
                                 End Sub)
                       form.menuLevelProps.PerformClick()
                       Assert.Contains("Title=""Typed""", Level.ToString())
                       Assert.Contains("Author=""Advanced""", Level.ToString())
                   End Sub)
    End Sub
End Class
