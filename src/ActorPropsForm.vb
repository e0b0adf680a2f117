Public Class ActorPropsForm

    ''' <summary>
    ''' Shows the actor's properties one Name=Value line each. OK replaces them by the lines that
    ''' are properties, read as the T3D parser reads them, and returns True; Cancel changes nothing.
    ''' </summary>
    Public Shared Function ShowForActor(ByVal act As Actor) As Boolean
        act.SaveActorInfo()
        Using form As New ActorPropsForm
            form.Text = act.Class & " " & act.Name
            form.tbProperties.Lines = act.Properties.ConvertAll(Function(prop) prop.Name & "=" & prop.Value).ToArray()
            If form.ShowDialog() <> DialogResult.OK Then Return False

            Dim parser As New T3DMap()
            act.Properties.Clear()
            For Each line As String In form.tbProperties.Lines
                line = line.Trim()
                If parser.LineIsAProperty(line) Then act.SetProp(line.Substring(0, line.IndexOf("="c)), GetStringAfter(line, "="))
            Next
            Return True
        End Using
    End Function
End Class
