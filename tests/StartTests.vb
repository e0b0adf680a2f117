''' <summary>
''' Starts the program through its application framework on an STA thread. On the first idle moment
''' it records the open window and the Form1 default instance, then closes the window, which ends
''' Run. The test then checks that the window shown was that same Form1.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub ProgramStartsWithItsWindow()
        Dim shown As Form = Nothing, defaultInstance As Form = Nothing
        UI.Run(Sub()
                   AddHandler Application.Idle, Sub()
                                                    If shown Is Nothing Then
                                                        shown = Application.OpenForms(0)
                                                        defaultInstance = YCorridorMaker.My.MyProject.Forms.Form1
                                                        shown.Close()
                                                    End If
                                                End Sub
                   YCorridorMaker.My.MyProject.Application.Run(New String() {})
               End Sub)
        Assert.IsType(Of Form1)(shown)
        Assert.Same(defaultInstance, shown)
    End Sub
End Class
