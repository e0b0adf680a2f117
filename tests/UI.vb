<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's window as a person would: each test runs on a thread of its own with the
''' Form1 default instance shown, and mouse and keys reach the viewport through its own handlers.
''' </summary>
Friend Module UI
    Private Const Hidden As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static

    Public Sub Run(ByVal body As Action)
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(Sub()
                                               Try
                                                   body()
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                           End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    ''' <summary>A new default level in the shown main window.</summary>
    Public Sub WithWindow(ByVal body As Action(Of Form1))
        Run(Sub()
                Globals.Level = New T3DMap(True)
                Globals.LevelFileName = ""
                Dim form As Form1 = YCorridorMaker.My.MyProject.Forms.Form1
                form.Show()
                Application.DoEvents()
                Try
                    body(form)
                Finally
                    form.Dispose()
                End Try
            End Sub)
    End Sub

    ''' <summary>A mouse event at a world point: "Down", "Move" or "Up".</summary>
    Public Sub Mouse(ByVal vp As Viewport, ByVal kind As String, ByVal button As MouseButtons, ByVal x As Single, ByVal y As Single)
        Dim pt As PointF = vp.CoordsToScreen(New PointF(x, y))
        Raise(vp, "OnMouse" & kind, New MouseEventArgs(button, 1, CInt(pt.X), CInt(pt.Y), 0))
    End Sub

    Public Sub Drag(ByVal vp As Viewport, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Mouse(vp, "Down", MouseButtons.Left, x1, y1)
        Mouse(vp, "Move", MouseButtons.Left, x2, y2)
        Mouse(vp, "Up", MouseButtons.Left, x2, y2)
    End Sub

    Public Sub Click(ByVal vp As Viewport, ByVal button As MouseButtons, ByVal x As Single, ByVal y As Single)
        Mouse(vp, "Down", button, x, y)
        Mouse(vp, "Up", button, x, y)
    End Sub

    Public Sub Raise(ByVal target As Control, ByVal onEvent As String, ByVal args As EventArgs)
        target.GetType().GetMethod(onEvent, Hidden Or Reflection.BindingFlags.Public, Nothing, New Type() {args.GetType()}, Nothing).Invoke(target, New Object() {args})
    End Sub

    ''' <summary>Holds modifier keys down, as Control.ModifierKeys reads them under Mono.</summary>
    Public Sub HoldKeys(ByVal keys As Keys)
        Dim driver As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim keyboard As Object = driver.GetField("Keyboard", Hidden).GetValue(Nothing)
        Dim state() As Byte = CType(keyboard.GetType().GetField("key_state_table", Hidden).GetValue(keyboard), Byte())
        state(16) = If((keys And Keys.Shift) <> 0, CByte(128), CByte(0))
        state(17) = If((keys And Keys.Control) <> 0, CByte(128), CByte(0))
        state(18) = If((keys And Keys.Alt) <> 0, CByte(128), CByte(0))
    End Sub

    ''' <summary>Runs once the modal dialog or menu that the next call opens waits for input.</summary>
    Public Sub WhenShown(ByVal action As Action)
        Dim handler As EventHandler = Nothing
        handler = Sub()
                      RemoveHandler Application.Idle, handler
                      action()
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    Public Function OpenDialog(Of T As Form)() As T
        For Each form As Form In Application.OpenForms
            If TypeOf form Is T Then Return CType(form, T)
        Next
        Return Nothing
    End Function

    ''' <summary>Closes a context menu that is showing, as a click elsewhere would.</summary>
    Public Sub CloseMenu(ByVal menu As ContextMenu)
        CType(GetType(Menu).GetField("Wnd", Hidden).GetValue(menu), Control).Hide()
    End Sub

    Public Function Added(Of T)(ByVal list As List(Of T)) As T
        Return list(list.Count - 1)
    End Function
End Module

Friend Module Viewing
    ''' <summary>A right-click at a world point; returns the context menu it showed, closed again.</summary>
    Public Function RightClick(ByVal vp As Viewport, ByVal x As Single, ByVal y As Single) As ContextMenu
        Dim shown As ContextMenu = Nothing
        For Each menu As ContextMenu In {vp.ActorContextMenu, vp.LevelContextMenu}
            Dim popup As EventHandler = Sub(sender, e)
                                            shown = CType(sender, ContextMenu)
                                            WhenShown(Sub() CloseMenu(shown))
                                        End Sub
            AddHandler menu.Popup, popup
        Next
        Click(vp, MouseButtons.Right, x, y)
        Return shown
    End Function

    ''' <summary>Whether the viewport paints the colour within a pixel of a world point.</summary>
    Public Function ColourNear(ByVal vp As Viewport, ByVal world As PointF, ByVal colour As Color) As Boolean
        Using bmp As New Bitmap(vp.Width, vp.Height)
            vp.DrawToBitmap(bmp, New Rectangle(0, 0, vp.Width, vp.Height))
            Dim pt As PointF = vp.CoordsToScreen(world)
            For x As Integer = CInt(pt.X) - 1 To CInt(pt.X) + 1
                For y As Integer = CInt(pt.Y) - 1 To CInt(pt.Y) + 1
                    If bmp.GetPixel(x, y).ToArgb() = colour.ToArgb() Then Return True
                Next
            Next
        End Using
        Return False
    End Function
End Module
