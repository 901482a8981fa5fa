Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.Direct3DX

''' <summary>
''' One mesh file with one texture and a material of one colour, as cDX keeps it in a mesh slot.
''' </summary>
Public Class cMKSIMPLEMESH
    Dim MYMESH As Mesh
    Dim MYTEXTUR As Texture
    Dim MYMATERIAL As Material

    ''' <summary>
    ''' A missing mesh or texture file throws to the caller.
    ''' </summary>
    Public Sub LeseMesh(ByVal MeshName As String, ByVal TexturName As String, ByVal Farbe As System.Drawing.Color, ByVal MYDEVICE As Device)
        MYMESH = Mesh.FromFile(MeshName, MeshFlags.Managed, MYDEVICE)
        MYTEXTUR = TextureLoader.FromFile(MYDEVICE, TexturName)
        MYMATERIAL.Ambient = Farbe
        MYMATERIAL.Diffuse = Farbe
    End Sub
    ''' <summary>
    ''' Scales, turns about X, then Y, then Z (degrees, as in DreheVertexBuffer) and moves to
    ''' Position. The world transform goes back to identity afterwards, as Aktiviere set it for the
    ''' polygons.
    ''' </summary>
    Public Sub MaleMesh(ByVal Position As Vector3, ByVal Scale As Vector3, ByVal XR As Short, ByVal YR As Integer, ByVal ZR As Integer, ByVal MYDEVICE As Device)
        Dim matWorld As Matrix
        matWorld = Matrix.Multiply(Matrix.Scaling(Scale.X, Scale.Y, Scale.Z), Matrix.RotationX(XR / 57.295779513082323))
        matWorld = Matrix.Multiply(matWorld, Matrix.RotationY(YR / 57.295779513082323))
        matWorld = Matrix.Multiply(matWorld, Matrix.RotationZ(ZR / 57.295779513082323))
        matWorld = Matrix.Multiply(matWorld, Matrix.Translation(Position.X, Position.Y, Position.Z))
        MYDEVICE.SetTransform(TransformType.World, matWorld)
        MYDEVICE.Material = MYMATERIAL
        MYDEVICE.SetTexture(0, MYTEXTUR)
        MYMESH.DrawSubset(0)
        MYDEVICE.SetTransform(TransformType.World, Matrix.Identity)
    End Sub
    Public Sub LöscheMesh()
        MYMESH.Dispose()
        MYTEXTUR.Dispose()
        MYMESH = Nothing
        MYTEXTUR = Nothing
    End Sub
End Class
