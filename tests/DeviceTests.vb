' cDX on a device made by Aktiviere, read back from the Direct3D stand-in.
Imports System.IO
Imports System.Reflection
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.Direct3DX

''' <summary>
''' xUnit builds a new DeviceTests for every Fact, so each test gets its own activated cDX and a
''' device whose Calls list starts empty.
''' </summary>
Public Class DeviceTests
    ReadOnly D As Device
    ''' <summary>
    ''' Aktiviert fills the ReadOnly field D through its ByRef parameter, in the same initializer
    ''' that makes DX.
    ''' </summary>
    ReadOnly DX As cDX = Aktiviert(D)

    ''' <summary>
    ''' A cDX made ready on a 640x480 box, as a game does, and the stand-in's device behind it.
    ''' </summary>
    Friend Shared Function Aktiviert(ByRef D As Device) As cDX
        Dim DX As New cDX
        DX.Aktiviere(New PictureBox With {.Size = New Size(640, 480)})
        ' The device is read from cDX's private MYDEVICE field by reflection; if that field is
        ' renamed, GetField gives Nothing and every test fails here.
        D = GetType(cDX).GetField("MYDEVICE", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(DX)
        Return DX
    End Function

    Private Function Aufrufe(ByVal Name As String) As List(Of Object())
        ' Keeps, in recorded order, the calls whose first element, the step name, equals Name.
        Return D.Calls.Where(Function(c) c(0) = Name).ToList()
    End Function

    <Fact> Sub AktiviereMakesTheDeviceAndDeAktiviereReleasesIt()
        Assert.Equal({640, 480, 480}, {D.PresentParameters.BackBufferWidth, D.PresentParameters.BackBufferHeight, D.Viewport.Height})
        Assert.True(D.RenderState.ZBufferEnable And D.RenderState.Lighting And Not D.RenderState.AlphaBlendEnable)
        Assert.Equal(Cull.None, D.RenderState.CullMode)
        Assert.Equal(TextureFilter.Linear, D.SamplerState(0).MagFilter)
        Assert.Equal(Color.Gray, D.Material.Diffuse)
        ' 45 degrees at 4:3, left-handed; the view looks from (0, 0.1, 0.1) at the origin, in front.
        Dim P As Matrix = D.Transforms(TransformType.Projection), V As Matrix = D.Transforms(TransformType.View)
        ' Worked: 45 degrees gives 1/tan(22.5°) = 2.41421 in M22, and at aspect 640/480 that times
        ' 3/4 = 1.81066 in M11; M34 is +1 because the stub negates the right-handed −1.
        Assert.Equal({1.81066F, 2.41421F, 1.0F}, {P.M11, P.M22, P.M34}, New Tol)
        ' The origin lies sqrt(0.1² + 0.1²) = 0.141421 in front of the eye, so the translation row
        ' holds only that depth.
        Assert.Equal({0.0F, 0.0F, 0.141421F}, {V.M41, V.M42, V.M43}, New Tol)
        Assert.Equal(Matrix.Identity, D.Transforms(TransformType.World))
        Dim Standard As Texture = D.Textures(0)
        ' The loaders read real files, so default.bmp, font16.bmp and sky.bmp must be in the
        ' working directory.
        Assert.Equal({"default.bmp", 64}, {Standard.Name, Standard.Width})
        DX.DeAktiviere()
        Assert.True(D.Disposed And Standard.Disposed)
    End Sub

    <Fact> Sub FrameLoopClearsBeginsEndsPresentsAndSleeps()
        DX.StartSynchronisation(False, False)
        ' The clock starts after StartSynchronisation, so the 40 ms of one frame at 25 per second
        ' must be spent in EndeSynchronisation itself.
        Dim Uhr As Stopwatch = Stopwatch.StartNew()
        DX.EndeSynchronisation(FRAMES.Frame25ProSekunde)
        Assert.InRange(Uhr.ElapsedMilliseconds, 40, 5000)
        ' Start records Clear and BeginScene, Ende records EndScene and Present, and nothing else
        ' reaches the device.
        Assert.Equal({"Clear", "BeginScene", "EndScene", "Present"}, D.Calls.Select(Function(c) c(0)))
        ' Skip(1) drops the step name: both buffers are cleared to black, with depth 1 and stencil
        ' 0.
        Assert.Equal({ClearFlags.Target Or ClearFlags.ZBuffer, Color.Black, 1.0F, 0}, D.Calls(0).Skip(1))
    End Sub

    <Fact> Sub SkyIsStretchedFromHeadingAndTilt()
        DX.camRotatedX = 30
        DX.camRotatedY = 10
        ' Two frames are started without ending the first, so two sky stretches are recorded, and
        ' only the second argument differs between them.
        DX.StartSynchronisation(True, False)
        DX.StartSynchronisation(True, True)
        ' The sky is stretched after Clear and before BeginScene, outside the scene.
        Assert.Equal({"Clear", "StretchRectangle", "BeginScene"}, D.Calls.Take(3).Select(Function(c) c(0)))
        Dim S As List(Of Object()) = Aufrufe("StretchRectangle")
        Assert.Equal({720, 360}, {S(0)(1).Width, S(0)(1).Height})
        ' Rect has already converted the cut-outs, so these are left, top, width and height: half
        ' the 720x360 picture each way. With the second argument True, the top moves from 80 to 10
        ' at the same heading and tilt.
        Assert.Equal(New Rectangle(330, 80, 360, 180), S(0)(2))
        Assert.Equal(New Rectangle(330, 10, 360, 180), S(1)(2))
        Assert.Equal({640, 480}, {S(0)(3).Width, S(0)(3).Height})
        Assert.Equal(New Rectangle(0, 0, 640, 480), S(0)(4))
        DX.LöscheSkyBild()
        ' After LöscheSkyBild, a frame that asks for the sky stretches nothing.
        Assert.True(S(0)(1).Disposed)
        D.Calls.Clear()
        DX.StartSynchronisation(True, False)
        Assert.Equal({"Clear", "BeginScene"}, D.Calls.Select(Function(c) c(0)))
    End Sub

    <Fact> Sub VertexBufferTakesTheVerticesAndDrawsThemAsATriangleList()
        Dim V(5) As D3DVERTEX
        DX.MakeRechteck(0, 0, 0, 0, 1, 0, 1, 1, 0, 1, 0, 0, V, 0)
        DX.ErstelleVertexBuffer(7, 6)
        DX.ÜbergabeDrawPrimitive(7, V, 0, 6)
        ' Two triangles from vertex 0 of slot 7 give one DrawPrimitives call with TriangleList, 0
        ' and 2.
        DX.RenderPolygon(7, 0, 2)
        Dim Z As Object() = Aufrufe("DrawPrimitives").Single()
        Assert.Equal({PrimitiveType.TriangleList, 0, 2}, Z.Skip(1).Take(3))
        Assert.Equal(VertexFormats.Position Or VertexFormats.Normal Or VertexFormats.Texture1, D.VertexFormat)
        ' Element 4 is the stream source at draw time, so this is the buffer that slot 7 bound.
        Dim Puffer As VertexBuffer = Z(4)
        Dim P As CustomVertex.PositionNormalTextured() = Puffer.Data
        ' Every field of all six vertices must arrive in the buffer unchanged and in order.
        Assert.Equal(V.Select(Function(x) {x.X, x.Y, x.Z, x.Nx, x.Ny, x.Nz, x.Tu, x.Tv}), P.Select(Function(x) {x.X, x.Y, x.Z, x.Nx, x.Ny, x.Nz, x.Tu, x.Tv}))
        DX.FreigabeVertexBuffer(7)
        Assert.True(Puffer.Disposed)
    End Sub

    <Fact> Sub TexturLoadsIntoItsSlotBindsAndIsReleased()
        ' Size 0, 0 keeps the file's 320x32, and SetzeTextur binds slot 5 at stage 0.
        DX.LeseTextur(5, "font16.bmp", 0, 0, False)
        DX.SetzeTextur(5)
        Assert.Equal({320, 32}, {D.Textures(0).Width, D.Textures(0).Height})
        DX.LeseTextur(5, "font16.bmp", 64, 16, True)
        DX.SetzeTextur(5)
        Dim T As Texture = D.Textures(0)
        Assert.Equal({"font16.bmp", 64, 16}, {T.Name, T.Width, T.Height})
        DX.LöscheTextur(5)
        Assert.True(T.Disposed)
        DX.SetzeTextur(5)
        ' After LöscheTextur, the slot binds Nothing.
        Assert.Null(D.Textures(0))
    End Sub

    <Fact> Sub FailedTexturLoadKeepsTheSlot()
        DX.LeseTextur(6, "sky.bmp", 0, 0, False)
        ' Missing files, through either loader, leave slot 6 holding sky.bmp, and no exception
        ' reaches the test.
        DX.LeseTextur(6, "fehlt.bmp", 0, 0, False)
        DX.LeseTextur(6, "fehlt.bmp", 8, 8, True)
        DX.SetzeTextur(6)
        Assert.Equal("sky.bmp", D.Textures(0).Name)
    End Sub

    <Fact> Sub MaterialsGiveTheDeviceTheirColours()
        ' ErstelleMaterial sets the device's material at once, with the colours in ambient,
        ' emissive, diffuse, specular order.
        DX.ErstelleMaterial(2, Color.Red, Color.Green, Color.Blue, Color.White, 7)
        Dim M As New Material With {.Ambient = Color.Red, .Emissive = Color.Green, .Diffuse = Color.Blue, .Specular = Color.White, .SpecularSharpness = 7}
        Assert.Equal(M, D.Material)
        DX.SetzeMaterial(1)
        Assert.Equal(Color.White, D.Material.Emissive)
        DX.SetzeMaterial(2)
        Assert.Equal(M, D.Material)
        DX.FreigabeMaterial(2)
        DX.SetzeMaterial(2)
        ' A freed slot sets a default Material, with every colour empty and sharpness 0.
        Assert.Equal(New Material, D.Material)
    End Sub

    <Fact> Sub LightsCarryTheirValuesAndSwitch()
        DX.SetzeAllgemeinesLicht(Color.Red)
        DX.SetzeSpecularSchalter(True)
        Assert.Equal(Color.Red, D.RenderState.Ambient)
        Assert.True(D.RenderState.SpecularEnable)
        DX.ErstellePointLicht(3, 1, 2, 3, Color.Yellow, 10)
        DX.ErstelleDurationLicht(4, 0, -1, 0, Color.White)
        ' The first argument is the device light index and the second the slot, so slot 3 goes to
        ' light 2 and slot 4 to light 3.
        DX.SetzeLicht(2, 3)
        DX.SetzeLicht(3, 4)
        DX.FreigabeLicht(3)
        Dim L As Light = D.Lights(2)
        ' Freeing slot 3 afterwards leaves light 2 as it was set: enabled, range 10, Attenuation1
        ' 1.
        Assert.Equal({LightType.Point, Color.Yellow, 1.0F, 2.0F, 3.0F, 10.0F, 1.0F, True}, {L.Type, L.Diffuse, L.XPosition, L.YPosition, L.ZPosition, L.Range, L.Attenuation1, L.Enabled})
        Assert.Equal({LightType.Directional, -1.0F, True}, {D.Lights(3).Type, D.Lights(3).YDirection, D.Lights(3).Enabled})
        DX.SetzeLichtSchalter(2, False)
        Assert.False(L.Enabled)
        Assert.True(DX.LeseAnzahlLichter() > 0)
    End Sub

    <Fact> Sub SpotLichtTurnsItsConeAnglesToRadians()
        DX.ErstelleSpotLicht(5, 0, 1, 0, 0, 0, 1, 60, 30, Color.White, 20)
        DX.SetzeLicht(0, 5)
        Dim L As Light = D.Lights(0)
        ' 60 and 30 degrees become 1.0472 and 0.5236 radians, and the direction (0, 0, 1) is
        ' carried as given.
        Assert.Equal({1.0472F, 0.5236F, 1.0F, 2.0F, 1.0F}, {L.OuterConeAngle, L.InnerConeAngle, L.Falloff, L.Attenuation1, L.ZDirection}, New Tol(0.0001F))
        Assert.Equal(LightType.Spot, L.Type)
    End Sub

    <Fact> Sub FogAndBlendingSetTheRenderStates()
        Dim R As RenderStates = D.RenderState
        DX.SetzeNebel(Color.Blue, 0.3F)
        ' Fog uses Exp2 in the table with the density given and vertex fog off, and SetzeNebel
        ' switches fog on.
        Assert.Equal({Color.Blue, FogMode.Exp2, FogMode.None, 0.3F, True}, {R.FogColor, R.FogTableMode, R.FogVertexMode, R.FogDensity, R.FogEnable})
        DX.SetzeNebelSchalter(False)
        Assert.False(R.FogEnable)
        DX.SetzeAlphaBlendMode(True)
        Assert.Equal({Blend.SourceAlpha, Blend.InvSourceAlpha}, {R.SourceBlend, R.DestinationBlend})
        DX.SetzeAlphaBlendMode(False)
        Assert.Equal({Blend.One, Blend.One}, {R.SourceBlend, R.DestinationBlend})
        DX.SetzeAlphaBlendModeSchalter(True)
        ' The blend factors and the blend switch are set apart, and AlphaBlendEnable changes only
        ' here.
        Assert.True(R.AlphaBlendEnable)
    End Sub

    <Fact> Sub SpriteDrawsItsCutOutAtThePositionTurned()
        DX.LeseSprite(2, "default.bmp", 32, 32, True)
        ' A frame is started because the sprite stub throws outside a scene.
        DX.StartSynchronisation(False, False)
        DX.KopiereSprite(2, 100, 50, 8, 4, 16, 16, 90)
        Dim S As Object() = Aufrufe("Sprite.Draw").Single()
        Assert.Equal({"default.bmp", 32, 32}, {S(1).Name, S(1).Width, S(1).Height})
        Assert.Equal(New Rectangle(8, 4, 16, 16), S(2))
        ' The centre is half the 16x16 cut-out, 90 degrees becomes 1.5708 radians, and colour −1
        ' is ARGB FFFFFFFF, opaque white.
        Assert.Equal({8.0F, 8.0F, 1.5708F, 100.0F, 50.0F, -1.0F}, New Single() {S(4).X, S(4).Y, S(5), S(6).X, S(6).Y, S(7)}, New Tol(0.0001F))
        DX.LöscheSprite(2)
        Assert.True(S(1).Disposed)
        DX.KopiereSprite(2, 100, 50, 8, 4, 16, 16, 90)
        ' Drawing a freed slot records nothing, so only the first draw stays.
        Assert.Single(Aufrufe("Sprite.Draw"))
    End Sub

    <Fact> Sub TextDrawsEachGlyphCellFromTheFont()
        DX.StartSynchronisation(False, False)
        DX.TextAusgabe(10, 20, "Ku-", False)
        Dim Z As List(Of Object()) = Aufrufe("Sprite.Draw")
        Assert.Equal({"font16.bmp", 320, 32}, {Z(0)(1).Name, Z(0)(1).Width, Z(0)(1).Height})
        ' In the 320x32 font of 16-pixel cells, K is column 10 of row 0, u is column 0 of row 1,
        ' and - is column 19 of row 1.
        Assert.Equal({New Rectangle(160, 0, 16, 16), New Rectangle(0, 16, 16, 16), New Rectangle(304, 16, 16, 16)}, Z.Select(Function(c) c(2)))
        Assert.Equal({10.0F, 26.0F, 42.0F}, Z.Select(Function(c) CSng(c(6).X)))
        D.Calls.Clear()
        DX.TextAusgabe(0, 0, "abcde", True)
        ' Centred, five 16-pixel glyphs start at (640 − 80) / 2 = 280.
        Assert.Equal(280.0F, Aufrufe("Sprite.Draw")(0)(6).X)
        DX.LöscheZeichensatz()
        D.Calls.Clear()
        DX.TextAusgabe(0, 0, "abc", False)
        ' Without a font, text draws nothing at all.
        Assert.Empty(D.Calls)
    End Sub

    <Fact> Sub TextEingabeAppendsDeletesAndKeepsMaxiMal()
        DX.StartSynchronisation(False, False)
        Assert.Equal("abx", DX.TextEingabe(Asc("x"), 0, 0, False, 3, "ab"))
        Assert.Equal("abx", DX.TextEingabe(Asc("y"), 0, 0, False, 3, "abx"))
        ' With MaxiMal 3, a fourth character is dropped; code 8 removes the last character and
        ' does nothing on an empty text, and code 0 changes nothing.
        Assert.Equal("ab", DX.TextEingabe(8, 0, 0, False, 3, "abx"))
        Assert.Equal("", DX.TextEingabe(8, 0, 0, False, 3, ""))
        Assert.Equal("ab", DX.TextEingabe(0, 0, 0, False, 3, "ab"))
        ' The five calls together record 10 glyph draws, one per character.
        Assert.Equal(10, Aufrufe("Sprite.Draw").Count)
    End Sub

    <Fact> Sub MeshIsDrawnAtPositionScaleAndRotationAndReleased()
        File.WriteAllText("dreieck.x", "xof 0302txt 0032" & vbLf & "Mesh { 3; 0;0;0;, 1;0;0;, 0;1;0;; 1; 3;0,1,2;; }" & vbLf)
        DX.LoadMesh(1, "dreieck.x", "default.bmp")
        DX.DrawMesh(1, DX.MakeVector(1, 2, 3), DX.MakeVector(2, 2, 2), 90, 90, 0)
        Dim M As Object() = Aufrufe("Mesh.DrawSubset").Single()
        Dim Netz As Mesh = M(1), W As Matrix = M(3)
        ' (0, 1, 0) scaled to (0, 2, 0), turned about X to (0, 0, 2), about Y to (2, 0, 0), moved.
        Assert.Equal({3.0F, 2.0F, 3.0F}, {W.M21 + W.M41, W.M22 + W.M42, W.M23 + W.M43}, New Tol)
        Assert.Equal("dreieck.x", Netz.Name)
        Assert.Equal("default.bmp", D.Textures(0).Name)
        ' The world transform is back to identity after the draw.
        Assert.Equal(Matrix.Identity, D.Transforms(TransformType.World))
        DX.FreeMesh(1)
        Assert.True(Netz.Disposed)
    End Sub
End Class
