''' <summary>
''' Loads the actor class list from ActorClasses.txt into the class combo, copies every option
''' control into Globals whenever any of them changes, and runs the File and level menus on the
''' shared Globals.Level and LevelFileName. Each menu that can change the level refreshes Viewport1
''' afterwards. Save falls back to Save As while LevelFileName is empty, and New empties it so that
''' the next Save asks for a name. Viewport events only rewrite the zoom and delta status panels.
''' </summary>
Public Class Form1

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' One class a line: ClassName, DisplayedName, CollisionHeight; the last two may be empty.
        ActorClasses.Clear()
        ' Each line is split at commas, and a line whose first field is blank, such as an empty
        ' line, is skipped.
        For Each line As String In IO.File.ReadAllLines(InMyDir("ActorClasses.txt"))
            Dim fields() As String = line.Split(","c)
            If Trim(fields(0)) = "" Then Continue For
            ' Resizing to three elements means fields(1) and fields(2) always exist. "Light"
            ' becomes {"Light", Nothing, Nothing}, and Trim turns Nothing into an empty string.
            ' Any fourth or later field is dropped.
            ReDim Preserve fields(2)
            ActorClasses.Add(New ActorClass With {.ClassName = Trim(fields(0)), .DisplayedName = Trim(fields(1)), .CollisionHeight = Trim(fields(2))})
        Next
        ' Items are added in ActorClasses order, so a combo index is also an index into
        ' ActorClasses.
        cmbActorClass.Items.AddRange(ActorClasses.ConvertAll(Function(c As ActorClass) c.GetDisplayedName()).ToArray())
        If cmbActorClass.Items.Count > 0 Then cmbActorClass.SelectedIndex = 0

        ' These indices are enum values, so the item order of cmbMode and cmbBuildMode must match
        ' EMode and EBuildMode. Index 1 of cmbCsg is subtractive, because Options_Changed treats
        ' only index 0 as additive.
        cmbMode.SelectedIndex = EMode.MoveActor
        cmbBuildMode.SelectedIndex = EBuildMode.Extrude
        cmbCsg.SelectedIndex = 1
        ' Setting SelectedIndex raises no event when the index is already that value, so the
        ' direct call makes Globals match the controls in every case.
        Options_Changed(sender, e)
    End Sub

    ''' <summary>
    ''' One handler serves all the option controls and copies the whole set each time, so the order
    ''' of the events does not matter.
    ''' </summary>
    Private Sub Options_Changed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMode.SelectedIndexChanged, cmbBuildMode.SelectedIndexChanged, cmbCsg.SelectedIndexChanged, nuEllipseSides.ValueChanged, cbFromCenter.CheckedChanged, cbProportional.CheckedChanged, cbTesselated.CheckedChanged, nuGrid.ValueChanged
        Globals.Mode = CType(cmbMode.SelectedIndex, EMode)
        Globals.BuildMode = CType(cmbBuildMode.SelectedIndex, EBuildMode)
        Globals.CsgAdditive = (cmbCsg.SelectedIndex = 0)
        ' CByte rounds the decimal and throws an overflow for values above 255, so the control's
        ' range must stay within a byte.
        Globals.EllipseSides = CByte(nuEllipseSides.Value)
        Globals.FromCenter = cbFromCenter.Checked
        Globals.Proportional = cbProportional.Checked
        Globals.Tesselated = cbTesselated.Checked
        Globals.Grid = nuGrid.Value
    End Sub

    Private Sub Viewport1_CameraScaleChanged() Handles Viewport1.CameraScaleChanged
        sbpZoom.Text = "Zoom: " & Viewport1.CameraScale & "x"
    End Sub

    Private Sub Viewport1_DeltaChanged(ByVal newDelta As System.Drawing.PointF) Handles Viewport1.DeltaChanged
        sbpDelta.Text = "Delta: " & newDelta.X & ", " & newDelta.Y
    End Sub

    Private Sub menuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuNew.Click
        Globals.Level = New T3DMap(True)
        ' An empty name makes the next Save go through Save As.
        LevelFileName = ""
        Viewport1.Refresh()
    End Sub

    Private Sub menuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuOpen.Click
        If dlgOpen.ShowDialog(Me) = DialogResult.OK Then OpenLevel(dlgOpen.FileName)
    End Sub

    ''' <summary>
    ''' On a parse error the message is shown and the current level stays.
    ''' </summary>
    Friend Sub OpenLevel(ByVal fileName As String)
        Try
            ' Both values are assigned only after FromFile returns, so a failed parse leaves the
            ' old level and its file name together.
            Globals.Level = T3DMap.FromFile(fileName)
            LevelFileName = fileName
        Catch ex As Exception
            MessageBox.Show("Could not open " & fileName & ": " & ex.Message)
        End Try
        ' Runs whether or not the open succeeded.
        Viewport1.Refresh()
    End Sub

    Private Sub menuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSave.Click
        If LevelFileName = "" Then
            menuSaveAs_Click(sender, e)
        Else
            ' Unlike OpenLevel, this catches no exception from Save.
            Level.Save(LevelFileName)
            Viewport1.Refresh()
        End If
    End Sub

    Private Sub menuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuSaveAs.Click
        ' A cancelled dialog leaves LevelFileName and the file untouched.
        If dlgSave.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        LevelFileName = dlgSave.FileName
        Level.Save(LevelFileName)
        Viewport1.Refresh()
    End Sub

    Private Sub menuLevelProps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuLevelProps.Click
        ' The first LevelInfo actor, as Globals.LevelProperties finds it.
        Dim levelInfo As Actor = Level.Actors.Find(Function(act As Actor) act.Class = "LevelInfo")
        ' A level without a LevelInfo actor makes this menu do nothing.
        If levelInfo Is Nothing Then Exit Sub
        ' The dialog's result is ignored, and the viewport is repainted either way.
        LevelPropsForm.ShowForActor(levelInfo)
        Viewport1.Refresh()
    End Sub

    Private Sub menuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuExit.Click
        Me.Close()
    End Sub
End Class
