' Stand-in for Managed DirectX's Direct3DX loaders and sprite helper, which need Windows' Direct3D:
' only the members that peldaVel calls. The loaders read the file they are given, so a missing or
' broken file throws, and keep its size; a draw is recorded in the device's Calls, not rendered.
Imports System.Drawing
Imports System.IO
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

Namespace Microsoft.DirectX.Direct3DX

    Public Enum MeshFlags : Managed : End Enum

    Public Class TextureLoader
        Public Shared Function FromFile(ByVal Device As Device, ByVal DateiName As String) As Texture
            Using Bild As New Bitmap(DateiName)
                Return New Texture(DateiName, Bild.Width, Bild.Height)
            End Using
        End Function

        ''' <summary>
        ''' The texture takes the size asked for; a size of 0 keeps the file's.
        ''' </summary>
        Public Shared Function FromFile(ByVal Device As Device, ByVal DateiName As String, ByVal Breite As Integer, ByVal Höhe As Integer, ByVal MipLevels As Integer, ByVal Usage As Usage, ByVal Format As Format, ByVal Pool As Pool, ByVal Filter As Filter, ByVal MipFilter As Filter, ByVal ColorKey As Integer) As Texture
            Dim Datei As Texture = FromFile(Device, DateiName)
            Return New Texture(DateiName, If(Breite = 0, Datei.Width, Breite), If(Höhe = 0, Datei.Height, Höhe))
        End Function
    End Class

    ''' <summary>
    ''' Draws only inside the device's scene, between BeginScene and EndScene; a draw outside it, or
    ''' of no texture, throws. The cut-out is read as Direct3D's RECT (left, top, right, bottom).
    ''' </summary>
    Public Class Sprite
        Inherits Resource
        Private ReadOnly Gerät As Device

        Public Sub New(ByVal Device As Device)
            Gerät = Device
        End Sub

        Public Sub Draw(ByVal Textur As Texture, ByVal Quelle As Rectangle, ByVal Zoom As Vector2, ByVal Mitte As Vector2, ByVal Drehung As Single, ByVal Position As Vector2, ByVal Farbe As Integer)
            If Not Gerät.InScene Then Throw New InvalidOperationException("Sprite.Draw outside BeginScene and EndScene")
            If Textur Is Nothing Then Throw New ArgumentNullException(NameOf(Textur))
            Gerät.Record("Sprite.Draw", Textur, Device.Rect(Quelle), Zoom, Mitte, Drehung, Position, Farbe)
        End Sub
    End Class

    ''' <summary>
    ''' Keeps the mesh file's bytes; a subset draw is recorded with the world transform it is drawn in.
    ''' </summary>
    Public Class Mesh
        Inherits Resource
        Private ReadOnly Gerät As Device
        Public ReadOnly Name As String
        Public ReadOnly Daten As Byte()

        Private Sub New(ByVal DateiName As String, ByVal Device As Device)
            Name = DateiName
            Daten = File.ReadAllBytes(DateiName)
            Gerät = Device
        End Sub

        Public Shared Function FromFile(ByVal DateiName As String, ByVal Flags As MeshFlags, ByVal Device As Device) As Mesh
            Return New Mesh(DateiName, Device)
        End Function

        Public Sub DrawSubset(ByVal Subset As Integer)
            Gerät.Record("Mesh.DrawSubset", Me, Subset, Gerät.Transforms(TransformType.World))
        End Sub
    End Class

End Namespace
