''' <summary>
''' A small scene as a game draws it with peldaVel: a floor, a box and a ball under one light, seen
''' through the keyboard camera. It runs until Escape is held or the window is closed.
''' </summary>
Module Beispiel
    Sub Main()
        Dim DX As New cDX
        Dim Szene(173) As D3DVERTEX
        oUserForm = New cUSERFORM
        oUserForm.Show()
        DX.Aktiviere(oUserPictureBox)

        DX.MakePlattformRechteck(-2, -0.5F, -2, 4, 4, Szene, 0, False)
        DX.MakeWürfel(0.5F, -0.5F, 0.5F, 0.5F, 0.5F, 0.5F, Szene, 6, True)
        DX.MakeKugel(-1, -0.5F, 0.5F, 0.6F, Szene, 42)
        DX.ErstelleVertexBuffer(0, 174)
        DX.ÜbergabeDrawPrimitive(0, Szene, 0, 174)
        DX.ErstellePointLicht(0, 0, 2, 0, Color.White, 10)
        DX.SetzeLicht(0, 0)
        DX.ErstelleMaterial(2, Color.DarkGray, Color.Black, Color.Gray, Color.White, 1)
        DX.camWeltPositionX = -3

        Do Until mScreenIsOpen OrElse KeyScannCode(Keys.Escape)
            DX.StartSynchronisation(True, False)
            DX.SchaueCam(0.05F, 2, False)
            DX.BerechneCam()
            DX.SetzeTextur(0)
            DX.RenderPolygon(0, 0, 58)
            DX.TextAusgabe(0, 8, "peldavel - esc", True)
            DX.EndeSynchronisation(FRAMES.Frame25ProSekunde)
        Loop

        DX.FreigabeVertexBuffer(0)
        DX.DeAktiviere()
        If Not mScreenIsOpen Then oUserForm.Close()
    End Sub
End Module
