' The windows and the keyboard camera, under X (xvfb-run) with the user32
' stand-in; xdotool presses keys and moves the mouse as a player would.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The tests share globals and the one X display, which is why parallel runs are disabled for the
''' assembly.
''' </summary>
Public Class WindowTests
    Private Declare Function ShowCursor Lib "user32" (ByVal bShow As Int32) As Int32

    Private Shared Sub Xdotool(ByVal Argumente As String)
        ' The test waits for xdotool to exit, so its events are sent before the test starts
        ' polling.
        Using P As Process = Process.Start(New ProcessStartInfo("xdotool", Argumente) With {.UseShellExecute = False})
            P.WaitForExit()
        End Using
    End Sub

    ''' <summary>
    ''' Lets the forms handle their messages until Bis holds, three seconds at most.
    ''' </summary>
    Private Shared Sub Warte(ByVal Bis As Func(Of Boolean))
        Dim Uhr As Stopwatch = Stopwatch.StartNew()
        ' After three seconds the loop gives up and the following asserts report the failure.
        Do Until Bis() OrElse Uhr.ElapsedMilliseconds > 3000
            ' DoEvents runs the forms' message handlers on the test thread while it waits.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Function CursorZähler() As Integer
        ' ShowCursor(1) raises the display counter and returns the new value. Subtracting one and
        ' then calling ShowCursor(0) reads the count and leaves it unchanged.
        CursorZähler = ShowCursor(1) - 1
        ShowCursor(0)
    End Function

    <Fact> Sub RenderWindowOpensAt640x480AndRestoresOnClose()
        Dim Vorher As Integer = CursorZähler()
        Using F As New cUSERFORM
            F.Show()
            Warte(Function() F.WindowState = FormWindowState.Maximized)
            Assert.Equal({640, 480}, {mSchirmBreite, mSchirmHöhe})
            Assert.Same(F.DISPLAY, oUserPictureBox)
            Assert.Equal(FormBorderStyle.None, F.FormBorderStyle)
            ' While the form is open, it hides the cursor by exactly one step.
            Assert.Equal(Vorher - 1, CursorZähler())
            Assert.False(mScreenIsOpen)
            F.Close()
            ' The flag is false while the form is open and turns true when it closes, at which
            ' point the cursor count is back where it started.
            Assert.True(mScreenIsOpen)
            Assert.Equal(Vorher, CursorZähler())
        End Using
    End Sub

    <Fact> Sub KeysAndMouseReachTheGlobals()
        Using F As New cUSERFORM
            F.Show()
            Warte(Function() F.Visible)
            ' X's button 3 is the right button, and the globals report it as 2.
            Xdotool("mousemove 100 50 mousedown 3")
            Warte(Function() MausB = 2)
            Assert.Equal({100, 50, 2}, {MausX, MausY, MausB})
            Xdotool("mouseup 3")
            Warte(Function() MausB = 0)
            Assert.Equal(0, MausB)
            Xdotool("keydown b")
            Warte(Function() KeyScannCode(Keys.B))
            Assert.True(KeyScannCode(Keys.B))
            Assert.Equal("b"c, KeyAsciCode)
            Xdotool("keyup b")
            Warte(Function() Not KeyScannCode(Keys.B))
            Assert.False(KeyScannCode(Keys.B))
            F.Close()
        End Using
    End Sub

    <Fact> Sub InfoFormShowsItsPictureAndCloses()
        Using F As New INFOFORM
            F.Show()
            ' The search includes child controls, and (0) takes the first match.
            Dim Bild As PictureBox = F.Controls.Find("MYPICTURE", True)(0)
            Assert.Equal(New Size(99, 128), Bild.Image.Size)
            Assert.Equal(16, F.Icon.Width)
            CType(F.Controls.Find("MYBUTTON", True)(0), Button).PerformClick()
            Assert.True(F.IsDisposed)
        End Using
    End Sub

    <Fact> Sub HeldKeysTurnAndMoveTheCamera()
        Dim D As Device = Nothing
        ' Aktiviert returns the cDX and hands back its device in D, whose view transform is
        ' checked below.
        Dim DX As cDX = DeviceTests.Aktiviert(D)
        DX.SchaueCam(2, 5, False)
        Assert.Equal({0S, 0S}, {DX.camRotatedX, DX.camRotatedY})
        Xdotool("keydown KP_4")
        ' Holding KP_4 turns the camera by the second argument, 5 degrees.
        DX.SchaueCam(2, 5, False)
        Xdotool("keyup KP_4 keydown Up")
        ' Holding Up moves it by the first argument, 2, along the 5-degree heading; 57.29578
        ' converts degrees to radians.
        DX.SchaueCam(2, 5, False)
        Xdotool("keyup Up")
        DX.BerechneCam()
        Assert.Equal(5S, DX.camRotatedX)
        Assert.Equal({CSng(2 * Math.Cos(5 / 57.29578)), 0.0F, CSng(2 * Math.Sin(5 / 57.29578))}, {DX.camWeltPositionX, DX.camWeltPositionY, DX.camWeltPositionZ}, New Tol)
        Dim Auge As New Vector3(DX.camWeltPositionX, 0, DX.camWeltPositionZ)
        Dim Ziel As New Vector3(Auge.X + DX.camViewX, DX.camViewY, Auge.Z + DX.camViewZ)
        ' BerechneCam sets the view to look from the eye toward the eye plus the view offset, with
        ' Y up.
        Assert.Equal(Matrix.LookAtLH(Auge, Ziel, New Vector3(0, 1, 0)), D.Transforms(TransformType.View))
        ' Tilting stops at 89 degrees, where the tangent still has a value.
        Xdotool("keydown Prior")
        ' Two steps of 50 would reach 100, but the tilt stops at 89.
        DX.SchaueCam(0, 50, False)
        DX.SchaueCam(0, 50, False)
        Xdotool("keyup Prior")
        Assert.Equal(89S, DX.camRotatedY)
    End Sub
End Class
