Public Class LevelPropsForm

	''' <summary>
	''' Only closes the form; the text boxes are neither read nor checked here.
	''' </summary>
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		Me.Close()
	End Sub
End Class
