' The parts of cDX that need no device.
Public Class GeometryTests
    ReadOnly DX As New cDX

    Private Shared Sub Gleich(ByVal V As D3DVERTEX, ByVal ParamArray Werte() As Single)
        ' Fields are compared in the order X, Y, Z, Nx, Ny, Nz, Tu, Tv, within the default
        ' five-decimal tolerance.
        Assert.Equal(Werte, New Single() {V.X, V.Y, V.Z, V.Nx, V.Ny, V.Nz, V.Tu, V.Tv}, New Tol)
    End Sub

    <Fact> Sub MakeHelpersWriteVerticesNormalsAndTextureCorners()
        Dim V(7) As D3DVERTEX
        ' The triangle fills V(1) to V(3). The expected normal (0,1,0) is the cross product of the
        ' edges P2−P1 = (0,0,1) and P3−P1 = (1,0,0), and each corner takes its own texture pair.
        DX.MakeDreieck(0, 0, 0, 0, 0, 1, 1, 0, 0, 0.1F, 0.2F, 0.3F, 0.4F, 0.5F, 0.6F, V, 1)
        Gleich(V(1), 0, 0, 0, 0, 1, 0, 0.1F, 0.2F)
        Gleich(V(3), 1, 0, 0, 0, 1, 0, 0.5F, 0.6F)
        ' The four-corner rectangle fills six vertices, V(2) to V(7), so it forms two triangles.
        ' Its normal (0,0,-1) is the cross product of the edges (0,1,0) and (1,1,0).
        DX.MakeRechteck(0, 0, 0, 0, 1, 0, 1, 1, 0, 1, 0, 0, V, 2)
        Gleich(V(2), 0, 0, 0, 0, 0, -1, 0, 1)
        Gleich(V(4), 1, 1, 0, 0, 0, -1, 1, 0)
        Gleich(V(7), 1, 0, 0, 0, 0, -1, 1, 1)
        DX.CreateD3DVertex(1, 2, 3, 4, 5, 6, 7, 8, V(0))
        Gleich(V(0), 1, 2, 3, 4, 5, 6, 7, 8)
        Dim P As D3DVECTOR = DX.MakeVector(1, 2, 3)
        Assert.Equal({1.0F, 2.0F, 3.0F}, {P.X, P.Y, P.Z})
    End Sub

    <Fact> Sub AusrichtTurnsEveryNormalAndNothingElse()
        Dim A(35) As D3DVERTEX, B(35) As D3DVERTEX
        ' Each face fills six vertices, at 0, 6 and 12. In the expected corners, the fourth
        ' argument extends X for the platform and fitting faces but Z for the side face, and the
        ' fifth extends Y.
        DX.MakePlattformRechteck(1, 2, 3, 4, 5, A, 0, False)
        Gleich(A(5), 5, 2, 3, 0, 1, 0, 1, 1)
        DX.MakeSeitenRechteck(1, 2, 3, 4, 5, A, 6, False)
        Gleich(A(8), 1, 7, 7, 1, 0, 0, 1, 0)
        DX.MakeBeschlagRechteck(1, 2, 3, 4, 5, A, 12, False)
        Gleich(A(14), 5, 7, 3, 0, 0, 1, 1, 0)
        DX.MakePlattformRechteck(1, 2, 3, 4, 5, B, 0, True)
        DX.MakeSeitenRechteck(1, 2, 3, 4, 5, B, 6, True)
        DX.MakeBeschlagRechteck(1, 2, 3, 4, 5, B, 12, True)
        ' Indices 0 to 17 cover the three faces. With the flag set, the positions and texture
        ' corners stay the same and only the normal's sign changes.
        For i As Integer = 0 To 17
            Gleich(B(i), A(i).X, A(i).Y, A(i).Z, -A(i).Nx, -A(i).Ny, -A(i).Nz, A(i).Tu, A(i).Tv)
        Next
        ' The box's normals point inward, outward with Ausricht; the top face is last.
        DX.MakeWürfel(0, 0, 0, 1, 2, 3, A, 0, False)
        ' The box fills 36 vertices, six faces of six each. The arguments 1, 2, 3 are its extents,
        ' so A(35) lies on the top at Y 2 with a normal pointing down.
        DX.MakeWürfel(0, 0, 0, 1, 2, 3, B, 0, True)
        Gleich(A(0), 0, 0, 0, 0, 0, 1, 0, 1)
        Gleich(A(35), 1, 2, 0, 0, -1, 0, 1, 1)
        For i As Integer = 0 To 35
            Gleich(B(i), A(i).X, A(i).Y, A(i).Z, -A(i).Nx, -A(i).Ny, -A(i).Nz, A(i).Tu, A(i).Tv)
        Next
    End Sub

    <Fact> Sub KugelFillsItsCubeAndZylinderTakesItsHeight()
        Dim K(131) As D3DVERTEX, Z(131) As D3DVERTEX
        ' The sphere's extremes run from (1,2,3) to (4,5,6), so the first three arguments are its
        ' lowest corner and 3 is its diameter, not a centre and radius.
        DX.MakeKugel(1, 2, 3, 3, K, 0)
        ' Y spans 2 to 7 and X spans 1 to 4, so 5 is the height and 3 the diameter.
        DX.MakeZylinder(1, 2, 3, 5, 3, Z, 0)
        Assert.Equal({1.0F, 4.0F}, {K.Min(Function(v) v.X), K.Max(Function(v) v.X)})
        Assert.Equal({2.0F, 5.0F}, {K.Min(Function(v) v.Y), K.Max(Function(v) v.Y)})
        Assert.Equal({3.0F, 6.0F}, {K.Min(Function(v) v.Z), K.Max(Function(v) v.Z)})
        Assert.Equal({2.0F, 7.0F}, {Z.Min(Function(v) v.Y), Z.Max(Function(v) v.Y)})
        Assert.Equal({1.0F, 4.0F}, {Z.Min(Function(v) v.X), Z.Max(Function(v) v.X)})
        ' Every sphere normal has unit length, to four decimal places.
        Assert.All(K, Sub(v) Assert.Equal(1.0F, v.Nx * v.Nx + v.Ny * v.Ny + v.Nz * v.Nz, 4))
    End Sub

    <Fact> Sub DreheVertexBufferTurnsAboutTheCentreByXThenYThenZ()
        Dim V(2) As D3DVERTEX
        DX.CreateD3DVertex(1, 2, 1, 7, 8, 9, 0.5F, 0.25F, V(0))
        DX.CreateD3DVertex(2, 1, 1, 0, 0, 0, 0, 0, V(1))
        DX.CreateD3DVertex(5, 5, 5, 0, 0, 0, 0, 0, V(2))
        ' About (1, 1, 1): X 90 takes +Y to +Z, then Y 90 takes +Z to +X; Z 90 takes +X to +Y.
        DX.DreheVertexBuffer(DX.MakeVector(1, 1, 1), 90, 90, 0, 2, V)
        Gleich(V(0), 2, 1, 1, 7, 8, 9, 0.5F, 0.25F)
        DX.DreheVertexBuffer(DX.MakeVector(1, 1, 1), 0, 0, 90, 1, V)
        Assert.Equal({1.0F, 2.0F, 1.0F}, {V(0).X, V(0).Y, V(0).Z}, New Tol)
        ' V(2) lies beyond both counts, so neither call moves it.
        Assert.Equal(5.0F, V(2).X)
    End Sub

    <Fact> Sub SetzeViewCamFormsGiveTheLookOffset()
        ' With a turn of 0 and a tilt of 45, the offset has length 100 along X, and the tilt gives
        ' Y = 100·tan 45 = 100.
        DX.SetzeViewCam(0S, 45S)
        Assert.Equal({100.0F, 100.0F, 0.0F}, {DX.camViewX, DX.camViewY, DX.camViewZ}, New Tol(0.001F))
        ' A turn of 90 moves the 100 from X to Z. With the flag set, Y is 1000 even at a tilt of
        ' 0. The 0.001 tolerance absorbs cos 90 not being exactly zero in single precision.
        DX.SetzeViewCam(90S, 0S, True)
        Assert.Equal({0.0F, 1000.0F, 100.0F}, {DX.camViewX, DX.camViewY, DX.camViewZ}, New Tol(0.001F))
        ' The Single overload stores the three values as the offset unchanged.
        DX.SetzeViewCam(1.0F, 2.0F, 3.0F)
        Assert.Equal({1.0F, 2.0F, 3.0F}, {DX.camViewX, DX.camViewY, DX.camViewZ})
    End Sub

    <Fact> Sub TexturAnimationFollowsTheNumberSequence()
        DX.SetzeTexturAnimation(3, 2, 4, 1)
        Dim Folge As New List(Of Integer)
        For i As Integer = 1 To 8
            ' Each tick advances the animation before reading it. Over eight ticks the texture
            ' runs 2 to 4 and wraps, with each number after the first held for two ticks.
            DX.TexturAnimation(3)
            Folge.Add(DX.SetTexturFromAnimation(3))
        Next
        Assert.Equal({2, 3, 3, 4, 4, 2, 2, 3}, Folge)
    End Sub

    <Fact> Sub CollisionTests()
        Dim Min As D3DVECTOR = DX.MakeVector(0, 0, 0), Max As D3DVECTOR = DX.MakeVector(1, 1, 1)
        ' A point 0.05 outside on X and Z still collides, but one 0.2 above Y does not, so the
        ' margin lies between those distances.
        Assert.True(DX.VektorCollision(Min, Max, DX.MakeVector(1.05F, 0.5F, -0.05F)))
        Assert.False(DX.VektorCollision(Min, Max, DX.MakeVector(0.5F, 1.2F, 0.5F)))
        ' The radius is compared with the squared distance: points 3 apart need R 9.
        Assert.True(DX.KugelCollision(Min, DX.MakeVector(0, 3, 0), 9))
        Assert.False(DX.KugelCollision(Min, DX.MakeVector(0, 3, 0), 8.9F))
        ' A point on the box's edge does not collide, yet one 0.01 below Z 0 does.
        Assert.False(DX.RaumCollision(Min, Max, DX.MakeVector(1, 0, 0.5F)))
        Assert.True(DX.RaumCollision(Min, Max, DX.MakeVector(0.5F, 0.5F, -0.01F)))
    End Sub
End Class

''' <summary>
''' Compares within a small distance, five decimals unless given, for results that pass through sines and cosines.
''' </summary>
Friend Class Tol
    Implements IEqualityComparer(Of Single)
    ReadOnly Abstand As Single

    Sub New(Optional ByVal Abstand As Single = 0.00001F)
        Me.Abstand = Abstand
    End Sub
    Public Overloads Function Equals(ByVal A As Single, ByVal B As Single) As Boolean Implements IEqualityComparer(Of Single).Equals
        ' The comparison is strict, so a difference exactly equal to Abstand counts as unequal.
        Return Math.Abs(A - B) < Abstand
    End Function
    Public Overloads Function GetHashCode(ByVal A As Single) As Integer Implements IEqualityComparer(Of Single).GetHashCode
        ' A constant hash puts every value in one bucket, so values that Equals treats as near
        ' always get compared.
        Return 0
    End Function
End Class
