Public Class LevelPropsForm

	Private LevelInfo As Actor

	''' <summary>
	''' Shows the level's values from its LevelInfo actor and writes them back when the form
	''' closes. Text values are shown without their double quotes and written back with them.
	''' </summary>
	Public Shared Sub ShowForActor(ByVal act As Actor)
		Using form As New LevelPropsForm
			form.LevelInfo = act
			form.FillBoxes()
			form.ShowDialog()
			form.WriteBoxes()
		End Using
	End Sub

	Private Sub WriteBoxes()
		WriteBack("Title", tbTitle.Text, True)
		WriteBack("Author", tbAuthor.Text, True)
		WriteBack("IdealPlayerCount", tbIdealPlayerCount.Text, True)
		WriteBack("LevelEnterText", tbLevelEnterText.Text, True)
		WriteBack("Song", tbSong.Text, False)
	End Sub

	Private Sub FillBoxes()
		tbTitle.Text = Unquote(LevelInfo.GetProp("Title"))
		tbAuthor.Text = Unquote(LevelInfo.GetProp("Author"))
		tbIdealPlayerCount.Text = Unquote(LevelInfo.GetProp("IdealPlayerCount"))
		tbLevelEnterText.Text = Unquote(LevelInfo.GetProp("LevelEnterText"))
		tbSong.Text = LevelInfo.GetProp("Song")
	End Sub

	Private Shared Function Unquote(ByVal value As String) As String
		If value.Length >= 2 AndAlso value.StartsWith("""") AndAlso value.EndsWith("""") Then Return value.Substring(1, value.Length - 2)
		Return value
	End Function

	Private Sub WriteBack(ByVal name As String, ByVal value As String, ByVal quoted As Boolean)
		' An empty box writes nothing for a property the actor did not have.
		If value = "" And Not LevelInfo.PropExists(name) Then Exit Sub
		LevelInfo.SetProp(name, If(quoted, """" & value & """", value))
	End Sub

	''' <summary>
	''' Only closes the form; the text boxes are neither read nor checked here.
	''' </summary>
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub

	Private Sub lnkAdvanced_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkAdvanced.LinkClicked
		' The full property list, with what was typed; the boxes then show what it left.
		WriteBoxes()
		Globals.LevelProperties()
		FillBoxes()
	End Sub
End Class
