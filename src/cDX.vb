' Drives a Direct3D device inside a PictureBox for a small 3D program. Numbered slot arrays hold
' textures, vertex buffers, materials, lights, sprites and meshes, and callers refer to them by
' index. Shape builders fill a caller's D3DVERTEX array, ÜbergabeDrawPrimitive copies that array
' into a vertex buffer, and RenderPolygon draws it as a triangle list. Aktiviere must run before
' anything that touches the device; each frame then runs StartSynchronisation, the drawing calls
' and EndeSynchronisation, and DeAktiviere releases the shared resources. Camera angles and
' position are shared fields that SchaueCam updates from the keyboard and BerechneCam turns into
' the view transform.
Option Strict Off
Option Explicit On
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.Direct3DX
Imports Microsoft.DirectX
Imports System.Drawing
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Threading.Thread
Imports System.Windows.Forms.PictureBox


''' <summary>
''' Methods with On Error Resume Next skip a failing step without any report. Methods without it,
''' such as SetzeLicht, ErstelleVertexBuffer, FreigabeVertexBuffer and FreeMesh, pass their
''' exceptions on to the caller.
''' </summary>
Public Class cDX
    ''' <summary>
    ''' Polled once per key code by GetTaste, and the result is only checked for zero against
    ''' non-zero.
    ''' </summary>
    Private Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Int32) As Int16
    ''' <summary>
    ''' Called once, in DeAktiviere, with 1, which raises the system's cursor display count.
    ''' </summary>
    Private Declare Function ShowCursor Lib "user32" (ByVal bShow As Int32) As Int32
    Private Declare Function SetWindowPos Lib "User32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As Int32, ByVal x As Int32, ByVal y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal wFlags As Int32) As Int32
    ''' <summary>
    ''' Created by Aktiviere and disposed by DeAktiviere. Every slot resource (textures, buffers,
    ''' sprite, surface, meshes) is created against this device, so nothing can be loaded before
    ''' Aktiviere has run.
    ''' </summary>
    Dim MYDEVICE As Microsoft.DirectX.Direct3D.Device                                                                           'Direct3D Device
    ''' <summary>
    ''' Both are built from the PictureBox size in Aktiviere, and nothing in this class resizes them
    ''' if the box changes size later.
    ''' </summary>
    Dim MyPresentParameters As PresentParameters
    Dim MyViewPort As Viewport
    'Matrix Bits
    Dim matWorld As Matrix, matView As Matrix, matProj As Matrix                                                                ' Variables to store transformations
    ''' <summary>
    ''' Scratch matrices used only by DreheVertex: PMAT holds the vertex offset from the pivot, RMAT
    ''' the rotation plus the pivot as translation, and DMAT their product.
    ''' </summary>
    Dim RMAT As Matrix, PMAT As Matrix, DMAT As Matrix
    'Buffer Bits
    Dim TexturBuffer(255) As Microsoft.DirectX.Direct3D.Texture
    ''' <summary>
    ''' Holds 129 slots (0 to 128). Byte indexes from 129 to 255 raise an out-of-range error in the
    ''' methods that take a buffer number.
    ''' </summary>
    Dim VertexBuffer(128) As Microsoft.DirectX.Direct3D.VertexBuffer
    ''' <summary>
    ''' Lights are only staged here, in 33 slots; SetzeLicht copies one of them into a device light
    ''' slot.
    ''' </summary>
    Dim LightBuffer(32) As Microsoft.DirectX.Direct3D.Light
    ''' <summary>
    ''' Five material slots (0 to 4). Aktiviere fills slots 0 and 1, and any Byte index above 4 is
    ''' out of range.
    ''' </summary>
    Dim TexturMaterial(4) As Material
    ''' <summary>
    ''' The five animation arrays run in parallel and share the index AnimationNummer (0 to 4).
    ''' Buffer is the current frame, Start and Ende the inclusive frame range, Pause the hold length
    ''' and Zaehler the countdown within the current hold.
    ''' </summary>
    Dim TexturAnimationBuffer(4) As Integer
    Dim TexturAnimationPause(4) As Integer
    Dim TexturAnimationStart(4) As Integer
    Dim TexturAnimationEnde(4) As Integer
    Dim TexturAnimationZaehler(4) As Integer
    'CAM
    Dim Drehung As Int16
    Dim Neigung As Int16
    ''' <summary>
    ''' The camera eye in world coordinates. Forward and backward movement change only X and Z; up
    ''' and down change only Y.
    ''' </summary>
    Dim WeltPositionX As Single
    Dim WeltPositionY As Single
    Dim WeltPositionZ As Single
    ''' <summary>
    ''' Stored and returned by the Backup properties only. Nothing else in this class reads them, so
    ''' saving and restoring a position is up to the caller.
    ''' </summary>
    Dim BackupWeltPositionX As Single
    Dim BackupWeltPositionY As Single
    Dim BackupWeltPositionZ As Single
    ''' <summary>
    ''' Direction from the eye to the look-at point, written by the SetzeViewCam overloads and added
    ''' to the eye position in BerechneCam. LookAtLH uses only the direction, so the length of 100
    ''' or 1000 does not change the view.
    ''' </summary>
    Dim ViewPositionX As Single
    Dim ViewPositionY As Single
    Dim ViewPositionZ As Single
    ''' <summary>
    ''' Step components written by SpielerVorwärts and SpielerRückwärts; they keep the last step's
    ''' values between calls.
    ''' </summary>
    Dim HilfsViewX As Single
    Dim HilfsViewZ As Single
    'Font/DialogBox
    Dim XFontHohl(40) As Integer
    Dim YFontHohl(40) As Integer
    Dim FontBreite As Integer
    Dim FontHöhe As Integer
    ''' <summary>
    ''' Holds the font image loaded by LeseZeichensatz; ZeichenAusgabe draws 16 by 16 cells out of
    ''' it.
    ''' </summary>
    Dim FontBuffer As Texture
    'Sky
    Dim TheSprite As Sprite
    Dim TheSurface As Surface
    ''' <summary>
    ''' Private and never assigned in this class, so it keeps its default of 0 and MaleSky's lower
    ''' bound on the yaw is 0.
    ''' </summary>
    Dim TheSkyDrehSpeed As Integer
    'Sprite
    Dim SpriteBuffer(128) As Microsoft.DirectX.Direct3D.Texture
    'Mesh
    Dim MYMESH(64) As cMKSIMPLEMESH

    ''' <summary>
    ''' Only sets up the glyph table. No device exists yet, so Aktiviere must be called before any
    ''' loading or drawing.
    ''' </summary>
    Public Sub New()
        InitFont()
    End Sub

    ''' <summary>
    ''' Face normal from the cross product of the two edges leaving v1, normalised to length 1. For
    ''' v1=(0,0,0), v2=(0,0,1), v3=(1,0,0) the edges are (0,0,1) and (1,0,0) and the result is
    ''' (0,1,0), so the vertex order decides which side the normal points to.
    ''' </summary>
    Private Function ComputeNormal(ByVal v1 As Vector3, ByVal v2 As Vector3, ByVal v3 As Vector3) As Vector3
        Dim Res As Vector3
        Res = Vector3.Cross(Vector3.Subtract(v2, v1), Vector3.Subtract(v3, v1))
        Return Vector3.Normalize(Res)
    End Function
    ''' <summary>
    ''' Writes one triangle straight into vertex buffer BufferNummer at positions Nummer to
    ''' Nummer+2, with all three vertices sharing the face normal. The buffer must exist and hold at
    ''' least Nummer+3 vertices. Lock(0, 0) maps the whole buffer, and the Unlock at the end must
    ''' happen before the buffer is drawn.
    ''' </summary>
    Private Sub ErstellePolygon(ByVal BufferNummer As Byte, ByVal Nummer As Integer, ByVal X1 As Single, ByVal Y1 As Single, ByVal Z1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Z2 As Single, ByVal X3 As Single, ByVal Y3 As Single, ByVal Z3 As Single, ByVal TU1 As Single, ByVal TV1 As Single, ByVal TU2 As Single, ByVal TV2 As Single, ByVal TU3 As Single, ByVal TV3 As Single)
        Dim Normal As Vector3, v1 As New Vector3(X1, Y1, Z1), v2 As New Vector3(X2, Y2, Z2), v3 As New Vector3(X3, Y3, Z3)
        Normal = ComputeNormal(v1, v2, v3)
        Dim Vertices() As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured
        Vertices = CType(VertexBuffer(BufferNummer).Lock(0, 0), _
             Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured())
        Vertices(Nummer).SetPosition(v1)
        Vertices(Nummer).SetNormal(Normal)
        Vertices(Nummer).Tu = TU1
        Vertices(Nummer).Tv = TV1
        Vertices(Nummer + 1).SetPosition(v2)
        Vertices(Nummer + 1).SetNormal(Normal)
        Vertices(Nummer + 1).Tu = TU2
        Vertices(Nummer + 1).Tv = TV2
        Vertices(Nummer + 2).SetPosition(v3)
        Vertices(Nummer + 2).SetNormal(Normal)
        Vertices(Nummer + 2).Tu = TU3
        Vertices(Nummer + 2).Tv = TV3
        VertexBuffer(BufferNummer).Unlock()
    End Sub
    ''' <summary>
    ''' Same pattern as ErstellePolygon, but it writes into a caller array instead of a buffer:
    ''' three vertices at Start to Start+2 with one shared normal and the given texture coordinates.
    ''' No index is checked, so the array must reach Start+2.
    ''' </summary>
    Public Sub MakeDreieck(ByVal X1 As Single, ByVal Y1 As Single, ByVal Z1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Z2 As Single, ByVal X3 As Single, ByVal Y3 As Single, ByVal Z3 As Single, ByVal VTU1 As Single, ByVal VTV1 As Single, ByVal VTU2 As Single, ByVal VTV2 As Single, ByVal VTU3 As Single, ByVal VTV3 As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer)
        Dim Normal As Vector3, v1 As Vector3, v2 As Vector3, v3 As Vector3
        v1.X = X1
        v1.Y = Y1
        v1.Z = Z1
        v2.X = X2
        v2.Y = Y2
        v2.Z = Z2
        v3.X = X3
        v3.Y = Y3
        v3.Z = Z3
        Normal = ComputeNormal(v1, v2, v3)
        CreateD3DVertex(X1, Y1, Z1, Normal.X, Normal.Y, Normal.Z, VTU1, VTV1, Vertex(Start + 0))
        CreateD3DVertex(X2, Y2, Z2, Normal.X, Normal.Y, Normal.Z, VTU2, VTV2, Vertex(Start + 1))
        CreateD3DVertex(X3, Y3, Z3, Normal.X, Normal.Y, Normal.Z, VTU3, VTV3, Vertex(Start + 2))
    End Sub
    ''' <summary>
    ''' Splits the quad into triangles (1,2,3) and (1,3,4): six vertices from Start, each triangle
    ''' with its own computed normal (for a flat quad both normals match). The corners must run
    ''' around the edge in order. Texture corners go 1=(0,1), 2=(0,0), 3=(1,0), 4=(1,1), so the
    ''' texture spans the quad exactly once.
    ''' </summary>
    Public Sub MakeRechteck(ByVal X1 As Single, ByVal Y1 As Single, ByVal Z1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal Z2 As Single, ByVal X3 As Single, ByVal Y3 As Single, ByVal Z3 As Single, ByVal X4 As Single, ByVal Y4 As Single, ByVal Z4 As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer)
        Dim Normal As Vector3, v1 As Vector3, v2 As Vector3, v3 As Vector3
        v1.X = X1
        v1.Y = Y1
        v1.Z = Z1
        v2.X = X2
        v2.Y = Y2
        v2.Z = Z2
        v3.X = X3
        v3.Y = Y3
        v3.Z = Z3
        Normal = ComputeNormal(v1, v2, v3)
        CreateD3DVertex(X1, Y1, Z1, Normal.X, Normal.Y, Normal.Z, 0.0F, 1.0F, Vertex(Start + 0))
        CreateD3DVertex(X2, Y2, Z2, Normal.X, Normal.Y, Normal.Z, 0.0F, 0.0F, Vertex(Start + 1))
        CreateD3DVertex(X3, Y3, Z3, Normal.X, Normal.Y, Normal.Z, 1.0F, 0.0F, Vertex(Start + 2))
        ' The second triangle reuses corners 1 and 3, so only v2 and v3 take new corners for its
        ' normal.
        v1.X = X1
        v1.Y = Y1
        v1.Z = Z1
        v2.X = X3
        v2.Y = Y3
        v2.Z = Z3
        v3.X = X4
        v3.Y = Y4
        v3.Z = Z4
        Normal = ComputeNormal(v1, v2, v3)
        CreateD3DVertex(X1, Y1, Z1, Normal.X, Normal.Y, Normal.Z, 0.0F, 1.0F, Vertex(Start + 3))
        CreateD3DVertex(X3, Y3, Z3, Normal.X, Normal.Y, Normal.Z, 1.0F, 0.0F, Vertex(Start + 4))
        CreateD3DVertex(X4, Y4, Z4, Normal.X, Normal.Y, Normal.Z, 1.0F, 1.0F, Vertex(Start + 5))
    End Sub
    ''' <summary>
    ''' Horizontal quad at height Y covering X to X+Länge and Z to Z+Breite, six vertices from
    ''' Start. The normal is fixed at +Y, or -Y when Ausricht is True. The triangle order stays the
    ''' same in both branches, and Aktiviere turns culling off, so either side is drawn.
    ''' </summary>
    Public Sub MakePlattformRechteck(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Länge As Single, ByVal Breite As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer, ByVal Ausricht As Boolean)
        If Ausricht = False Then
            CreateD3DVertex(X, Y, Z, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y, Z + Breite, 0.0F, 1.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X + Länge, Y, Z + Breite, 0.0F, 1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X + Länge, Y, Z + Breite, 0.0F, 1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, 1.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 5))
        Else
            CreateD3DVertex(X, Y, Z, 0.0F, -1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y, Z + Breite, 0.0F, -1.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X + Länge, Y, Z + Breite, 0.0F, -1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 0.0F, -1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X + Länge, Y, Z + Breite, 0.0F, -1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, -1.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 5))
        End If
    End Sub
    ''' <summary>
    ''' Vertical quad in the plane of constant X, spanning Y to Y+Höhe and Z to Z+Breite. Ausricht
    ''' picks normal +X (False) or -X (True). Texture u runs along Z, and v runs from 1 at the
    ''' bottom to 0 at the top.
    ''' </summary>
    Public Sub MakeSeitenRechteck(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Breite As Single, ByVal Höhe As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer, ByVal Ausricht As Boolean)
        If Ausricht = False Then
            CreateD3DVertex(X, Y, Z, 1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y + Höhe, Z, 1.0F, 0.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X, Y + Höhe, Z + Breite, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X, Y + Höhe, Z + Breite, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X, Y, Z + Breite, 1.0F, 0.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 5))
        Else
            CreateD3DVertex(X, Y, Z, -1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y + Höhe, Z, -1.0F, 0.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X, Y + Höhe, Z + Breite, -1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, -1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X, Y + Höhe, Z + Breite, -1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X, Y, Z + Breite, -1.0F, 0.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 5))
        End If
    End Sub
    ''' <summary>
    ''' Vertical quad in the plane of constant Z, spanning X to X+Länge and Y to Y+Höhe, with normal
    ''' +Z or -Z chosen by Ausricht. The texture layout matches MakeSeitenRechteck, with u running
    ''' along X.
    ''' </summary>
    Public Sub MakeBeschlagRechteck(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Länge As Single, ByVal Höhe As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer, ByVal Ausricht As Boolean)
        If Ausricht = False Then
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, 1.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, 0.0F, 1.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, 1.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, 0.0F, 1.0F, 1.0F, 1.0F, Vertex(Start + 5))
        Else
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, -1.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, 0.0F, -1.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, -1.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, -1.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, -1.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, 0.0F, -1.0F, 1.0F, 1.0F, Vertex(Start + 5))
        End If
    End Sub
    ''' <summary>
    ''' Box of 36 vertices (six faces of two triangles each) from Start, with corner (X,Y,Z) and
    ''' extents Länge, Höhe and Tiefe. With Ausricht False and positive extents every normal points
    ''' into the box: the face at Z gets +Z, the face at Z+Tiefe gets -Z, and so on. Lighting is
    ''' then worked out for the inner faces, and True turns every normal outward.
    ''' </summary>
    Public Sub MakeWürfel(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Länge As Single, ByVal Höhe As Single, ByVal Tiefe As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer, ByVal Ausricht As Boolean)
        If Ausricht = False Then
            ' Face order in both branches: the Z side (0-5), the Z+Tiefe side (6-11), the X side
            ' (12-17), the X+Länge side (18-23), the bottom at Y (24-29) and the top at Y+Höhe
            ' (30-35).
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, +1.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, 0.0F, +1.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, +1.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, +1.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, +1.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, 0.0F, +1.0F, 1.0F, 1.0F, Vertex(Start + 5))
            CreateD3DVertex(X, Y, Z + Tiefe, 0.0F, 0.0F, -1.0F, 0.0F, 1.0F, Vertex(Start + 6))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, 0.0F, 0.0F, -1.0F, 0.0F, 0.0F, Vertex(Start + 7))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, 0.0F, -1.0F, 1.0F, 0.0F, Vertex(Start + 8))
            CreateD3DVertex(X, Y, Z + Tiefe, 0.0F, 0.0F, -1.0F, 0.0F, 1.0F, Vertex(Start + 9))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, 0.0F, -1.0F, 1.0F, 0.0F, Vertex(Start + 10))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, 0.0F, 0.0F, -1.0F, 1.0F, 1.0F, Vertex(Start + 11))
            CreateD3DVertex(X, Y, Z, +1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 12))
            CreateD3DVertex(X, Y + Höhe, Z, +1.0F, 0.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 13))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, +1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 14))
            CreateD3DVertex(X, Y, Z, +1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 15))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, +1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 16))
            CreateD3DVertex(X, Y, Z + Tiefe, +1.0F, 0.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 17))
            CreateD3DVertex(X + Länge, Y, Z, -1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 18))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, -1.0F, 0.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 19))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, -1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 20))
            CreateD3DVertex(X + Länge, Y, Z, -1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 21))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, -1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 22))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, -1.0F, 0.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 23))
            CreateD3DVertex(X, Y, Z, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 24))
            CreateD3DVertex(X, Y, Z + Tiefe, 0.0F, 1.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 25))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, 0.0F, 1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 26))
            CreateD3DVertex(X, Y, Z, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 27))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, 0.0F, 1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 28))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, 1.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 29))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, -1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 30))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, 0.0F, -1.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 31))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, -1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 32))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, -1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 33))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, -1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 34))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, -1.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 35))
        Else
            ' Only the normal signs differ from the branch above; positions and texture
            ' coordinates are the same.
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, -1.0F, 0.0F, 1.0F, Vertex(Start + 0))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, 0.0F, -1.0F, 0.0F, 0.0F, Vertex(Start + 1))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, -1.0F, 1.0F, 0.0F, Vertex(Start + 2))
            CreateD3DVertex(X, Y, Z, 0.0F, 0.0F, -1.0F, 0.0F, 1.0F, Vertex(Start + 3))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 0.0F, -1.0F, 1.0F, 0.0F, Vertex(Start + 4))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, 0.0F, -1.0F, 1.0F, 1.0F, Vertex(Start + 5))
            CreateD3DVertex(X, Y, Z + Tiefe, 0.0F, 0.0F, +1.0F, 0.0F, 1.0F, Vertex(Start + 6))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, 0.0F, 0.0F, +1.0F, 0.0F, 0.0F, Vertex(Start + 7))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, 0.0F, +1.0F, 1.0F, 0.0F, Vertex(Start + 8))
            CreateD3DVertex(X, Y, Z + Tiefe, 0.0F, 0.0F, +1.0F, 0.0F, 1.0F, Vertex(Start + 9))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, 0.0F, +1.0F, 1.0F, 0.0F, Vertex(Start + 10))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, 0.0F, 0.0F, +1.0F, 1.0F, 1.0F, Vertex(Start + 11))
            CreateD3DVertex(X, Y, Z, -1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 12))
            CreateD3DVertex(X, Y + Höhe, Z, -1.0F, 0.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 13))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, -1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 14))
            CreateD3DVertex(X, Y, Z, -1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 15))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, -1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 16))
            CreateD3DVertex(X, Y, Z + Tiefe, -1.0F, 0.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 17))
            CreateD3DVertex(X + Länge, Y, Z, +1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 18))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, +1.0F, 0.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 19))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, +1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 20))
            CreateD3DVertex(X + Länge, Y, Z, +1.0F, 0.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 21))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, +1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 22))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, +1.0F, 0.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 23))
            CreateD3DVertex(X, Y, Z, 0.0F, -1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 24))
            CreateD3DVertex(X, Y, Z + Tiefe, 0.0F, -1.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 25))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, 0.0F, -1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 26))
            CreateD3DVertex(X, Y, Z, 0.0F, -1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 27))
            CreateD3DVertex(X + Länge, Y, Z + Tiefe, 0.0F, -1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 28))
            CreateD3DVertex(X + Länge, Y, Z, 0.0F, -1.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 29))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 30))
            CreateD3DVertex(X, Y + Höhe, Z + Tiefe, 0.0F, 1.0F, 0.0F, 0.0F, 0.0F, Vertex(Start + 31))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, 1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 32))
            CreateD3DVertex(X, Y + Höhe, Z, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, Vertex(Start + 33))
            CreateD3DVertex(X + Länge, Y + Höhe, Z + Tiefe, 0.0F, 1.0F, 0.0F, 1.0F, 0.0F, Vertex(Start + 34))
            CreateD3DVertex(X + Länge, Y + Höhe, Z, 0.0F, 1.0F, 0.0F, 1.0F, 1.0F, Vertex(Start + 35))
        End If
    End Sub
    ''' <summary>
    ''' Approximates a ball inside the cube X to X+D, Y to Y+D, Z to Z+D on a 3 by 3 grid of cells
    ''' of size D/3. It uses 18 quads (108 vertices) and 8 corner triangles (24 vertices), 132
    ''' vertices from Start, so the array needs at least Start+132 entries. Y + Breite - Breite is
    ''' just Y. For D=3, Breite is 1 and the bottom face is the square X+1 to X+2, Z+1 to Z+2 at
    ''' height Y.
    ''' </summary>
    Public Sub MakeKugel(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal D As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer)
        Dim Breite As Single
        Breite = D / 3.0F
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite, Vertex, Start + 0)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 6)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, Vertex, Start + 12)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, Vertex, Start + 18)
        MakeRechteck(X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, Vertex, Start + 24)
        MakeRechteck(X + Breite + Breite, Y + Breite - Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 30)
        MakeRechteck(X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, Vertex, Start + 36)
        MakeRechteck(X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, Vertex, Start + 42)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite + 1.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 48)
        MakeRechteck(X + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, Vertex, Start + 54)
        MakeRechteck(X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, Vertex, Start + 60)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, Vertex, Start + 66)
        MakeRechteck(X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, Vertex, Start + 72)
        MakeRechteck(X + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, Vertex, Start + 78)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite, Vertex, Start + 84)
        MakeRechteck(X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, Vertex, Start + 90)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, X + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, Vertex, Start + 96)
        MakeRechteck(X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite, Vertex, Start + 102)
        ' Eight triangles close the diagonal corners left open between the quads; they start at
        ' Start+108 and take three vertices each.
        MakeDreieck(X + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 0)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite + 2.0F * Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite + Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 3)
        MakeDreieck(X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 6)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite + Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 9)
        MakeDreieck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + Breite, Z + Breite, X + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 12)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite, Z + Breite, X + Breite + Breite, Y + Breite - Breite + Breite, Z + Breite - Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + Breite, Z + Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 15)
        MakeDreieck(X + Breite - Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, X + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 18)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + 3.0F * Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + 2.0F * Breite, Z + Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 21)
    End Sub
    ''' <summary>
    ''' Same 3 by 3 layout as MakeKugel, but the side rings are stretched into straight walls of
    ''' height H. The result is an octagonal column of width D from Y to Y+H, again 132 vertices
    ''' from Start. The quads and triangles lying at Y and at Y+H form its flat bottom and top caps.
    ''' </summary>
    Public Sub MakeZylinder(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal H As Single, ByVal D As Single, ByRef Vertex() As mLANRALIX.D3DVERTEX, ByVal Start As Integer)
        Dim Breite As Single
        Breite = D / 3.0F
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite, Vertex, Start + 0)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 6)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + H, Z + Breite, X + Breite - Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 12)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite + H, Z + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite + H, Z + Breite + Breite, Vertex, Start + 18)
        MakeRechteck(X + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite, Vertex, Start + 24)
        MakeRechteck(X + Breite + Breite, Y + Breite - Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 30)
        MakeRechteck(X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 36)
        MakeRechteck(X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite + Breite, Vertex, Start + 42)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 48)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, Vertex, Start + 54)
        MakeRechteck(X + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, Vertex, Start + 60)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, X + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, Vertex, Start + 66)
        MakeRechteck(X + Breite + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite + Breite, Vertex, Start + 72)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite - Breite, X + Breite, Y + Breite - Breite + H, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite - Breite, Vertex, Start + 78)
        MakeRechteck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite, Y + Breite - Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite, Vertex, Start + 84)
        MakeRechteck(X + Breite, Y + Breite - Breite + H, Z + Breite - Breite, X + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite - Breite, Vertex, Start + 90)
        MakeRechteck(X + Breite - Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite + H, Z + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite - Breite, X + Breite, Y + Breite - Breite, Z + Breite - Breite, Vertex, Start + 96)
        MakeRechteck(X + Breite + Breite, Y + Breite - Breite, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite - Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite, Vertex, Start + 102)
        MakeDreieck(X + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite - Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 0)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite, Z + Breite + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite + 2.0F * Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite + Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 3)
        MakeDreieck(X + Breite - Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 6)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + 2.0F * Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite + Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 9)
        MakeDreieck(X + Breite, Y + Breite - Breite, Z + Breite, X + Breite - Breite, Y + Breite - Breite, Z + Breite, X + Breite, Y + Breite - Breite, Z + Breite - Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 12)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite, Z + Breite, X + Breite + Breite, Y + Breite - Breite, Z + Breite - Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite, Z + Breite, 1.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, Vertex, Start + 108 + 15)
        MakeDreieck(X + Breite - Breite, Y + Breite - Breite + H, Z + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite, Y + Breite - Breite + H, Z + Breite - Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 18)
        MakeDreieck(X + Breite + Breite, Y + Breite - Breite + H, Z + Breite - Breite, X + Breite + Breite, Y + Breite - Breite + H, Z + Breite, X + Breite + 2.0F * Breite, Y + Breite - Breite + H, Z + Breite, 0.0F, 1.0F, 0.0F, 0.0F, 1.0F, 0.0F, Vertex, Start + 108 + 21)
    End Sub

    ''' <summary>
    ''' Draws AnzahlPolygone triangles from vertex buffer NummerVertexBuffer, reading three vertices
    ''' per triangle from StartVertex on. For example, StartVertex 36 and 12 triangles use vertices
    ''' 36 to 71. Direct3D accepts draw calls only between BeginScene and EndScene, so this belongs
    ''' between StartSynchronisation and EndeSynchronisation. The current texture, material and
    ''' lights apply, and errors are skipped.
    ''' </summary>
    Public Sub RenderPolygon(ByVal NummerVertexBuffer As Byte, ByVal StartVertex As Integer, ByVal AnzahlPolygone As Integer)
        On Error Resume Next
        MYDEVICE.SetStreamSource(0, VertexBuffer(NummerVertexBuffer), 0)
        ' This vertex format matches the one ErstelleVertexBuffer creates buffers with: position,
        ' normal and one texture coordinate.
        MYDEVICE.VertexFormat = VertexFormats.Texture1 Or VertexFormats.Position Or VertexFormats.Normal
        MYDEVICE.DrawPrimitives(PrimitiveType.TriangleList, StartVertex, AnzahlPolygone)

    End Sub
    ''' <summary>
    ''' Allocates Anzahl PositionNormalTextured vertices in the default pool. Filling a slot that
    ''' already holds a buffer does not dispose the old one, so FreigabeVertexBuffer has to release
    ''' it first.
    ''' </summary>
    Public Sub ErstelleVertexBuffer(ByVal Nummer As Byte, ByVal Anzahl As Integer)
        VertexBuffer(Nummer) = New Microsoft.DirectX.Direct3D.VertexBuffer(GetType(CustomVertex.PositionNormalTextured), Anzahl, MYDEVICE, 0, Microsoft.DirectX.Direct3D.VertexFormats.Texture1 Or Microsoft.DirectX.Direct3D.VertexFormats.Position Or Microsoft.DirectX.Direct3D.VertexFormats.Normal, Microsoft.DirectX.Direct3D.Pool.Default)
    End Sub
    ''' <summary>
    ''' No error trap here, so freeing an empty slot raises a null reference error to the caller.
    ''' </summary>
    Public Sub FreigabeVertexBuffer(ByVal Nummer As Byte)
        VertexBuffer(Nummer).Dispose()
        VertexBuffer(Nummer) = Nothing
    End Sub

    ''' <summary>
    ''' Fills all eight fields of one vertex in place. The shape builders pass array elements ByRef,
    ''' so the caller's array is written directly.
    ''' </summary>
    Public Sub CreateD3DVertex(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Nx As Single, ByVal Ny As Single, ByVal Nz As Single, ByVal Tu As Single, ByVal Tv As Single, ByRef v As mLANRALIX.D3DVERTEX)
        v.X = X
        v.Y = Y
        v.Z = Z
        v.Nx = Nx
        v.Ny = Ny
        v.Nz = Nz
        v.Tu = Tu
        v.Tv = Tv
    End Sub
    Public Function MakeVector(ByVal X As Single, ByVal Y As Single, ByVal Z As Single) As mLANRALIX.D3DVECTOR
        Dim ret As mLANRALIX.D3DVECTOR
        ret.X = X
        ret.Y = Y
        ret.Z = Z
        Return ret
    End Function
    ''' <summary>
    ''' Copies StartVertex(i) into buffer position i for i from startCount to primitiveCount - 1, so
    ''' primitiveCount works as an exclusive end index of vertices, not a triangle count. For
    ''' example, startCount 6 and primitiveCount 42 copy indexes 6 to 41, the 36 vertices of a
    ''' MakeWürfel call made with Start 6. Both the array and the buffer need at least
    ''' primitiveCount entries.
    ''' </summary>
    Public Sub ÜbergabeDrawPrimitive(ByVal BufferNummer As Byte, ByVal StartVertex() As mLANRALIX.D3DVERTEX, ByVal startCount As Integer, ByVal primitiveCount As Integer)
        Dim i As Integer
        Dim Vertices() As Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured
        Vertices = CType(VertexBuffer(BufferNummer).Lock(0, 0), _
            Microsoft.DirectX.Direct3D.CustomVertex.PositionNormalTextured())
        For i = startCount To primitiveCount - 1
            Vertices(i).X = StartVertex(i).X
            Vertices(i).Y = StartVertex(i).Y
            Vertices(i).Z = StartVertex(i).Z
            Vertices(i).Nx = StartVertex(i).Nx
            Vertices(i).Ny = StartVertex(i).Ny
            Vertices(i).Nz = StartVertex(i).Nz
            Vertices(i).Tu = StartVertex(i).Tu
            Vertices(i).Tv = StartVertex(i).Tv
        Next
        ' Unlock must follow the copy before RenderPolygon can draw from this buffer.
        VertexBuffer(BufferNummer).Unlock()
    End Sub
    ''' <summary>
    ''' Rotates one vertex position by Winkel degrees about the axis MODE through Mittelpunkt. With
    ''' row vectors, the translation row of PMAT × RMAT equals offset × rotation + Mittelpunkt,
    ''' which is the rotated position. Example: Mittelpunkt at the origin, vertex (1,0,0), ROTATE_Y
    ''' and 90 gives (0,0,-1). Normals and texture coordinates are copied unchanged.
    ''' </summary>
    Private Function DreheVertex(ByVal MODE As mLANRALIX.ROTATEMODE, ByVal Mittelpunkt As mLANRALIX.D3DVECTOR, ByVal Winkel As Short, ByVal VertexIn As mLANRALIX.D3DVERTEX) As mLANRALIX.D3DVERTEX
        Dim VertexOut As mLANRALIX.D3DVERTEX
        VertexOut = VertexIn
        RMAT = Matrix.Identity
        PMAT = Matrix.Identity
        ' 57.29577951308232 is degrees per radian, so the Short angle in degrees becomes radians
        ' for the rotation functions. A MODE that matches none of the three cases leaves RMAT as
        ' identity.
        If MODE = mLANRALIX.ROTATEMODE.ROTATE_X Then RMAT = Matrix.RotationX(Winkel / 57.29577951308232#)
        If MODE = mLANRALIX.ROTATEMODE.ROTATE_Y Then RMAT = Matrix.RotationY(Winkel / 57.29577951308232#)
        If MODE = mLANRALIX.ROTATEMODE.ROTATE_Z Then RMAT = Matrix.RotationZ(Winkel / 57.29577951308232#)
        'Translation auf relativen Nullpunkt erledigen
        PMAT.M41 = VertexIn.X - Mittelpunkt.X
        PMAT.M42 = VertexIn.Y - Mittelpunkt.Y
        PMAT.M43 = VertexIn.Z - Mittelpunkt.Z
        'Translation auf Welt korrigieren
        RMAT.M41 = Mittelpunkt.X
        RMAT.M42 = Mittelpunkt.Y
        RMAT.M43 = Mittelpunkt.Z
        'Drehmatrix erzeugen durch Multiplikation
        DMAT = Matrix.Multiply(PMAT, RMAT)
        ' Only the translation row of the product is read; the rotation rows of DMAT are
        ' discarded.
        VertexOut.X = DMAT.M41
        VertexOut.Y = DMAT.M42
        VertexOut.Z = DMAT.M43
        Return VertexOut
    End Function
    ''' <summary>
    ''' Rotates the first Anzahl entries of ArrayBuffer in place about Mittelpunkt, applying the X,
    ''' then Y, then Z rotation, each skipped when its angle is 0. The order matters: 90 degrees
    ''' about X followed by 90 about Y generally ends somewhere other than the reverse order.
    ''' </summary>
    Public Sub DreheVertexBuffer(ByVal Mittelpunkt As mLANRALIX.D3DVECTOR, ByVal WinkelX As Short, ByVal WinkelY As Short, ByVal WinkelZ As Short, ByVal Anzahl As Integer, ByRef ArrayBuffer() As mLANRALIX.D3DVERTEX)
        Dim i As Integer
        For i = 0 To Anzahl - 1
            If WinkelX <> 0 Then
                ArrayBuffer(i) = DreheVertex(mLANRALIX.ROTATEMODE.ROTATE_X, Mittelpunkt, WinkelX, ArrayBuffer(i))
            End If
            If WinkelY <> 0 Then
                ArrayBuffer(i) = DreheVertex(mLANRALIX.ROTATEMODE.ROTATE_Y, Mittelpunkt, WinkelY, ArrayBuffer(i))
            End If
            If WinkelZ <> 0 Then
                ArrayBuffer(i) = DreheVertex(mLANRALIX.ROTATEMODE.ROTATE_Z, Mittelpunkt, WinkelZ, ArrayBuffer(i))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Modus = False loads at the file's own size and format. True scales to BreiteTextur x
    ''' HöheTextur in A8R8G8B8 with linear filtering, and black texels (the colour key) become
    ''' transparent. A failed load is skipped, so the slot keeps whatever texture it held before.
    ''' Slots 0 to 255 cover every Byte, and slot 0 holds the default texture from Aktiviere.
    ''' </summary>
    Public Sub LeseTextur(ByVal Nummer As Byte, ByVal DateiName As String, ByVal BreiteTextur As Integer, ByVal HöheTextur As Integer, ByVal Modus As Boolean)
        On Error Resume Next
        If Modus = False Then
            TexturBuffer(Nummer) = TextureLoader.FromFile(MYDEVICE, DateiName)
        Else
            TexturBuffer(Nummer) = TextureLoader.FromFile(MYDEVICE, DateiName, BreiteTextur, HöheTextur, 0, 0, Microsoft.DirectX.Direct3D.Format.A8R8G8B8, Pool.Default, Microsoft.DirectX.Direct3D.Filter.Linear, Microsoft.DirectX.Direct3D.Filter.None, Color.FromArgb(255, 0, 0, 0).ToArgb)
        End If
    End Sub
    ''' <summary>
    ''' The slot is cleared even if it was already empty, because the error trap skips the failed
    ''' Dispose. Clearing slot 0 removes the default texture that DeAktiviere would otherwise
    ''' release.
    ''' </summary>
    Public Sub LöscheTextur(ByVal Nummer As Byte)
        On Error Resume Next
        TexturBuffer(Nummer).Dispose()
        TexturBuffer(Nummer) = Nothing
    End Sub

    ''' <summary>
    ''' Binds the slot to texture stage 0 for the draws that follow; the binding stays until the
    ''' next SetzeTextur call.
    ''' </summary>
    Public Sub SetzeTextur(ByVal Nummer As Byte)
        MYDEVICE.SetTexture(0, TexturBuffer(Nummer))
    End Sub

    ''' <summary>
    ''' Fills material slot Nummer and makes it the device's current material at once. Later
    ''' SetzeMaterial calls switch between stored slots without rebuilding them.
    ''' </summary>
    Public Sub ErstelleMaterial(ByVal Nummer As Byte, ByVal AbientFarbe As System.Drawing.Color, ByVal EmissiveFarbe As System.Drawing.Color, ByVal DiffuseFarbe As System.Drawing.Color, ByVal SpecularFarbe As System.Drawing.Color, ByVal SpecularSharpnessWert As Single)
        TexturMaterial(Nummer) = New Material()
        TexturMaterial(Nummer).Ambient = AbientFarbe
        TexturMaterial(Nummer).Emissive = EmissiveFarbe
        TexturMaterial(Nummer).Diffuse = DiffuseFarbe
        TexturMaterial(Nummer).Specular = SpecularFarbe
        TexturMaterial(Nummer).SpecularSharpness = SpecularSharpnessWert
        MYDEVICE.Material = TexturMaterial(Nummer)
    End Sub
    ''' <summary>
    ''' Resets the slot to Nothing; a later SetzeMaterial on it hands the device that empty value.
    ''' </summary>
    Public Sub FreigabeMaterial(ByVal Nummer As Byte)
        TexturMaterial(Nummer) = Nothing
    End Sub
    Public Sub SetzeMaterial(ByVal Nummer As Byte)
        MYDEVICE.Material = TexturMaterial(Nummer)
    End Sub
    ''' <summary>
    ''' Global ambient light, weighted by each material's Ambient colour on every lit vertex;
    ''' Aktiviere starts it at a grey of 200, 200, 200.
    ''' </summary>
    Public Sub SetzeAllgemeinesLicht(ByVal AmbientFarbe As System.Drawing.Color)
        MYDEVICE.RenderState.Ambient = AmbientFarbe
    End Sub
    ''' <summary>
    ''' Stages a directional light. Only colour and direction are set, since position and range play
    ''' no part for this light type. SetzeLicht must follow to put it on the device.
    ''' </summary>
    Public Sub ErstelleDurationLicht(ByVal Nummer As Byte, ByVal XR As Single, ByVal YR As Single, ByVal ZR As Single, ByVal Farbe As System.Drawing.Color)
        LightBuffer(Nummer) = New Microsoft.DirectX.Direct3D.Light()
        LightBuffer(Nummer).Type = LightType.Directional              'Setzt Lichtmodus auf Duration
        LightBuffer(Nummer).Ambient = Farbe
        LightBuffer(Nummer).Diffuse = Farbe
        LightBuffer(Nummer).Specular = Farbe
        LightBuffer(Nummer).XDirection = XR                                         'GIBT DIE ABSTRAHLDIREKTION AN
        LightBuffer(Nummer).YDirection = YR
        LightBuffer(Nummer).ZDirection = ZR
    End Sub
    ''' <summary>
    ''' Stages a point light at (X,Y,Z). Attenuation 0, 1, 0 makes the intensity fall as 1/d, so at
    ''' distance 4 it is a quarter. Beyond Weite the light has no effect.
    ''' </summary>
    Public Sub ErstellePointLicht(ByVal Nummer As Byte, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal Farbe As System.Drawing.Color, ByVal Weite As Single)
        LightBuffer(Nummer) = New Microsoft.DirectX.Direct3D.Light()
        LightBuffer(Nummer).Type = LightType.Point
        LightBuffer(Nummer).Ambient = Farbe
        LightBuffer(Nummer).Diffuse = Farbe
        LightBuffer(Nummer).Specular = Farbe

        LightBuffer(Nummer).Attenuation0 = 0.0F
        LightBuffer(Nummer).Attenuation1 = 1.0F
        LightBuffer(Nummer).Attenuation2 = 0.0F

        LightBuffer(Nummer).Range = Weite
        LightBuffer(Nummer).XPosition = X
        LightBuffer(Nummer).YPosition = Y
        LightBuffer(Nummer).ZPosition = Z
    End Sub
    ''' <summary>
    ''' Stages a spot light. KA and KI are the outer and inner cone angles in degrees, turned into
    ''' radians by dividing by 57.296; for example, 60 becomes about 1.047. Attenuation1 of 2 gives
    ''' 1/(2d), so one eighth at distance 4.
    ''' </summary>
    Public Sub ErstelleSpotLicht(ByVal Nummer As Byte, ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal XR As Single, ByVal YR As Single, ByVal ZR As Single, ByVal KA As Integer, ByVal KI As Integer, ByVal Farbe As System.Drawing.Color, ByVal Weite As Single)
        LightBuffer(Nummer) = New Microsoft.DirectX.Direct3D.Light()
        LightBuffer(Nummer).Type = LightType.Spot
        LightBuffer(Nummer).Ambient = Farbe
        LightBuffer(Nummer).Diffuse = Farbe
        LightBuffer(Nummer).Specular = Farbe

        LightBuffer(Nummer).Attenuation0 = 0.0F
        LightBuffer(Nummer).Attenuation1 = 2.0F
        LightBuffer(Nummer).Attenuation2 = 0.0F

        LightBuffer(Nummer).Range = Weite
        LightBuffer(Nummer).XPosition = X
        LightBuffer(Nummer).YPosition = Y
        LightBuffer(Nummer).ZPosition = Z
        LightBuffer(Nummer).XDirection = XR                                         'GIBT DIE ABSTRAHLDIREKTION AN
        LightBuffer(Nummer).YDirection = YR
        LightBuffer(Nummer).ZDirection = ZR
        LightBuffer(Nummer).OuterConeAngle = CSng(KA / 57.296)
        LightBuffer(Nummer).InnerConeAngle = CSng(KI / 57.296)
        LightBuffer(Nummer).Falloff = 1
    End Sub
    ''' <summary>
    ''' Copies every field of staged light LichtBuffer into device light LichtNummer, commits it and
    ''' switches it on. There is no error trap, so an empty staging slot raises an exception.
    ''' LeseAnzahlLichter reports how many device lights the hardware supports.
    ''' </summary>
    Public Sub SetzeLicht(ByVal LichtNummer As Integer, ByVal LichtBuffer As Byte)
        MYDEVICE.Lights(LichtNummer).Type = LightBuffer(LichtBuffer).Type
        MYDEVICE.Lights(LichtNummer).Ambient = LightBuffer(LichtBuffer).Ambient
        MYDEVICE.Lights(LichtNummer).Diffuse = LightBuffer(LichtBuffer).Diffuse
        MYDEVICE.Lights(LichtNummer).Specular = LightBuffer(LichtBuffer).Specular
        MYDEVICE.Lights(LichtNummer).Attenuation0 = LightBuffer(LichtBuffer).Attenuation0
        MYDEVICE.Lights(LichtNummer).Attenuation1 = LightBuffer(LichtBuffer).Attenuation1
        MYDEVICE.Lights(LichtNummer).Attenuation2 = LightBuffer(LichtBuffer).Attenuation2
        MYDEVICE.Lights(LichtNummer).XPosition = LightBuffer(LichtBuffer).XPosition
        MYDEVICE.Lights(LichtNummer).YPosition = LightBuffer(LichtBuffer).YPosition
        MYDEVICE.Lights(LichtNummer).ZPosition = LightBuffer(LichtBuffer).ZPosition
        MYDEVICE.Lights(LichtNummer).XDirection = LightBuffer(LichtBuffer).XDirection
        MYDEVICE.Lights(LichtNummer).YDirection = LightBuffer(LichtBuffer).YDirection
        MYDEVICE.Lights(LichtNummer).ZDirection = LightBuffer(LichtBuffer).ZDirection
        MYDEVICE.Lights(LichtNummer).Range = LightBuffer(LichtBuffer).Range
        MYDEVICE.Lights(LichtNummer).OuterConeAngle = LightBuffer(LichtBuffer).OuterConeAngle
        MYDEVICE.Lights(LichtNummer).InnerConeAngle = LightBuffer(LichtBuffer).InnerConeAngle
        MYDEVICE.Lights(LichtNummer).Falloff = LightBuffer(LichtBuffer).Falloff
        ' Commit pushes the copied fields to the device; Enabled is set afterwards to turn the
        ' light on.
        MYDEVICE.Lights(LichtNummer).Commit()
        MYDEVICE.Lights(LichtNummer).Enabled = True
    End Sub
    ''' <summary>
    ''' Only clears the staging slot. A light already copied to the device stays on until
    ''' SetzeLichtSchalter turns it off.
    ''' </summary>
    Public Sub FreigabeLicht(ByVal Nummer As Byte)
        LightBuffer(Nummer) = Nothing
    End Sub
    Public Sub SetzeLichtSchalter(ByVal LichtNummer As Integer, ByVal Schalter As Boolean)
        MYDEVICE.Lights(LichtNummer).Enabled = Schalter
    End Sub
    ''' <summary>
    ''' Aktiviere starts with specular off, so material Specular colours have no visible effect
    ''' until this is set to True.
    ''' </summary>
    Public Sub SetzeSpecularSchalter(ByVal Schalter As Boolean)
        MYDEVICE.RenderState.SpecularEnable = Schalter
    End Sub
    Public Sub SetzeNebelSchalter(ByVal Schalter As Boolean)
        MYDEVICE.RenderState.FogEnable = Schalter
    End Sub
    ''' <summary>
    ''' Exp2 table fog gives a fog factor of e^-(d·Dichte)², so at Dichte 0.6 a depth of 1 keeps
    ''' about 70% of the surface colour. Vertex fog is switched off so only the table mode applies,
    ''' and fog is enabled right away.
    ''' </summary>
    Public Sub SetzeNebel(ByVal NebelFarbe As System.Drawing.Color, ByVal Dichte As Single)
        MYDEVICE.RenderState.FogColor = NebelFarbe
        MYDEVICE.RenderState.FogTableMode = FogMode.Exp2
        MYDEVICE.RenderState.FogVertexMode = FogMode.None
        MYDEVICE.RenderState.FogDensity = Dichte
        MYDEVICE.RenderState.FogEnable = True                                   'Schaltet Nebel ein
    End Sub
    ''' <summary>
    ''' True gives ordinary transparency: result = source × alpha + destination × (1 - alpha). False
    ''' gives additive blending: source + destination. Neither takes effect until
    ''' SetzeAlphaBlendModeSchalter(True) is called. Aktiviere starts in additive mode with blending
    ''' off.
    ''' </summary>
    Public Sub SetzeAlphaBlendMode(ByVal Modus As Boolean)
        If Modus Then
            MYDEVICE.RenderState.SourceBlend = Blend.SourceAlpha
            MYDEVICE.RenderState.DestinationBlend = Blend.InvSourceAlpha
        Else
            MYDEVICE.RenderState.SourceBlend = Blend.One
            MYDEVICE.RenderState.DestinationBlend = Blend.One
        End If
    End Sub
    Public Sub SetzeAlphaBlendModeSchalter(ByVal Schalter As Boolean)
        MYDEVICE.RenderState.AlphaBlendEnable = Schalter
    End Sub
    ''' <summary>
    ''' Returns True when GetAsyncKeyState gives any non-zero value. That covers a key held down now
    ''' and a key pressed since the previous query, so a short tap between frames still counts once.
    ''' </summary>
    Private Function GetTaste(ByVal Key As Integer) As Boolean
        If GetAsyncKeyState(Key) <> 0 Then
            GetTaste = True
        Else
            GetTaste = False
        End If
    End Function
    ''' <summary>
    ''' Polls the keyboard once per call, and each action accepts two virtual-key codes. It updates
    ''' yaw, pitch and the view direction, then moves the eye, but never touches the device:
    ''' BerechneCam must run afterwards for the view transform to change. SpeedR is in degrees per
    ''' call and SpeedM in world units per call.
    ''' </summary>
    Public Sub SchaueCam(ByVal SpeedM As Single, ByVal SpeedR As Short, ByVal OldMode As Boolean)
        Dim Taste As Boolean
        Taste = GetTaste(100) Or GetTaste(37)
        If Taste = True Then

            ' Yaw wrap example: with SpeedR 5, Drehung 355 becomes 360, which is above 355, so it
            ' restarts at 5. Turning the other way from 5 gives 0, which is below 5, so it jumps
            ' to 360.
            Drehung = Drehung + SpeedR
            If Drehung > 360 - SpeedR Then Drehung = SpeedR

        End If
        Taste = GetTaste(102) Or GetTaste(39)
        If Taste = True Then

            Drehung = Drehung - SpeedR
            If Drehung < SpeedR Then Drehung = 360

        End If

        ' In OldMode the pitch runs from 0 to 180, and these keys lower it only while it is above
        ' 0. Otherwise the pitch rises toward +89 and is held below 90.
        Taste = GetTaste(103) Or GetTaste(33)
        If Taste = True Then
            If OldMode = True Then
                If Neigung > 0 Then Neigung = Neigung - SpeedR
            Else
                If Neigung <= 90 Then
                    Neigung = Neigung + SpeedR
                    ' Keeping the pitch off ±90 keeps the tangent in SetzeViewCam finite: at 89
                    ' the view Y component is about 5729, against a horizontal length of 100.
                    If Neigung >= 90 Then Neigung = 89
                End If
            End If
        End If

        ' Mirror of the block above: in OldMode the pitch rises while below 180, otherwise it
        ' falls toward -89.
        Taste = GetTaste(97) Or GetTaste(34)
        If Taste = True Then
            If OldMode = True Then
                If Neigung < 180 Then Neigung = Neigung + SpeedR
            Else
                If Neigung >= -90 Then
                    Neigung = Neigung - SpeedR
                    If Neigung <= -90 Then Neigung = -89
                End If
            End If
        End If


        ' Resets the pitch to level: 90 in OldMode, whose 0 to 180 scale is centred on 90, and 0
        ' otherwise.
        Taste = GetTaste(101) Or GetTaste(67)
        If Taste = True Then
            If OldMode = True Then
                Neigung = 90
            Else
                Neigung = 0
            End If
        End If
        ' The view direction is recomputed from the new angles before any movement, so a turn and
        ' a step in the same call both use the new yaw.
        SetzeViewCam(Drehung, Neigung)
        Taste = GetTaste(105) Or GetTaste(65)
        If Taste = True Then

            SpielerHoch(SpeedM)

        End If

        Taste = GetTaste(99) Or GetTaste(89)
        If Taste = True Then

            SpielerRunter(SpeedM)

        End If

        ' Forward and backward steps follow the yaw direction in the XZ plane only; the pitch
        ' never tilts the movement.
        Taste = GetTaste(104) Or GetTaste(38)
        If Taste = True Then

            SpielerVorwärts(Drehung, SpeedM)

        End If

        Taste = GetTaste(98) Or GetTaste(40)
        If Taste = True Then

            SpielerRückwärts(Drehung, SpeedM)

        End If
    End Sub
    ''' <summary>
    ''' Builds the view matrix looking from the eye (the world position) toward eye plus view
    ''' direction, with +Y as up, and sets it on the device. Call it after SchaueCam or any camera
    ''' setter, because after Aktiviere nothing else in this class updates the view transform.
    ''' </summary>
    Public Sub BerechneCam()
        Dim v1 As New Vector3
        Dim v2 As New Vector3
        Dim v3 As New Vector3
        v1.X = WeltPositionX
        v1.Y = WeltPositionY
        v1.Z = WeltPositionZ
        v2.X = WeltPositionX + ViewPositionX
        v2.Y = WeltPositionY + ViewPositionY
        v2.Z = WeltPositionZ + ViewPositionZ
        v3.X = 0.0F
        v3.Y = 1.0F
        v3.Z = 0.0F
        matView = Matrix.LookAtLH(v1, v2, v3)
        MYDEVICE.SetTransform(TransformType.View, matView)
    End Sub
    ''' <summary>
    ''' The yaw RollX sets a horizontal direction of length 100 (X = 100·cos, Z = 100·sin), and the
    ''' pitch RollY sets Y = 100·tan. Example: RollX 90 and RollY 45 give roughly (0, 100, 100),
    ''' looking along +Z and upward at 45 degrees.
    ''' </summary>
    Public Sub SetzeViewCam(ByVal RollX As Short, ByVal RollY As Short)
        ViewPositionY = CSng(100 * Math.Tan(RollY / 57.295779513082323))
        ViewPositionX = CSng(100 * Math.Cos(RollX / 57.295779513082323))
        ViewPositionZ = CSng(100 * Math.Sin(RollX / 57.295779513082323))
    End Sub

    ''' <summary>
    ''' Here Y is 100·cos(RollY), or 1000·cos(RollY) when Mode is True. RollY 90 therefore looks
    ''' level, and RollY 0 looks upward with a slope of 1, or 10 when Mode is True.
    ''' </summary>
    Public Sub SetzeViewCam(ByVal RollX As Short, ByVal RollY As Short, ByVal Mode As Boolean)
        If Mode = False Then
            ViewPositionY = CSng(100 * Math.Cos(RollY / 57.295779513082323))
        Else
            ViewPositionY = CSng(1000 * Math.Cos(RollY / 57.295779513082323))
        End If

        ViewPositionX = CSng(100 * Math.Cos(RollX / 57.295779513082323))
        ViewPositionZ = CSng(100 * Math.Sin(RollX / 57.295779513082323))
    End Sub
    ''' <summary>
    ''' Sets the view direction directly in world units; BerechneCam adds it to the eye position.
    ''' </summary>
    Public Sub SetzeViewCam(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
        ViewPositionX = X
        ViewPositionY = Y
        ViewPositionZ = Z
    End Sub
    ''' <summary>
    ''' Moves the eye Speed units along the yaw direction: at Roll 0 it moves +Speed in X, at Roll
    ''' 90 +Speed in Z.
    ''' </summary>
    Private Sub SpielerVorwärts(ByVal Roll As Short, ByVal Speed As Single)
        HilfsViewX = CSng(Speed * Math.Cos(Roll / 57.295779513082323))
        HilfsViewZ = CSng(Speed * Math.Sin(Roll / 57.295779513082323))
        WeltPositionX = WeltPositionX + HilfsViewX
        WeltPositionZ = WeltPositionZ + HilfsViewZ
    End Sub
    ''' <summary>
    ''' Subtracts the same step that SpielerVorwärts adds, so alternating the two returns the eye to
    ''' its start, up to rounding.
    ''' </summary>
    Private Sub SpielerRückwärts(ByVal Roll As Short, ByVal Speed As Single)
        HilfsViewX = CSng(Speed * Math.Cos(Roll / 57.295779513082323))
        HilfsViewZ = CSng(Speed * Math.Sin(Roll / 57.295779513082323))
        WeltPositionX = WeltPositionX - HilfsViewX
        WeltPositionZ = WeltPositionZ - HilfsViewZ
    End Sub
    Private Sub SpielerHoch(ByVal Speed As Single)
        WeltPositionY = WeltPositionY + Speed
    End Sub
    Private Sub SpielerRunter(ByVal Speed As Single)
        WeltPositionY = WeltPositionY - Speed
    End Sub
    ''' <summary>
    ''' Opens a frame: clears colour to black and depth to 1, optionally stretches the sky into the
    ''' back buffer, then calls BeginScene. The sky is copied right after the clear, so all 3D
    ''' drawing lands on top of it.
    ''' </summary>
    Public Sub StartSynchronisation(ByVal TheMode As Boolean, ByVal OldMode As Boolean)
        ' This call comes before the error trap, so anything it raises reaches the caller instead
        ' of being skipped.
        MYDEVICE.TestCooperativeLevel()

        On Error Resume Next
        MYDEVICE.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, Color.Black, 1.0F, 0)
        If TheMode = True Then
            MaleSky(Drehung, Neigung, OldMode)
        End If
        MYDEVICE.BeginScene()
    End Sub
    ''' <summary>
    ''' Closes the frame: EndScene, then Present to the PictureBox, then lets Windows Forms handle
    ''' pending messages, and finally sleeps for TheFrame milliseconds. That pause comes on top of
    ''' the time spent drawing.
    ''' </summary>
    Public Sub EndeSynchronisation(ByVal TheFrame As mLANRALIX.FRAMES)
        On Error Resume Next
        MYDEVICE.EndScene()
        MYDEVICE.Present()
        System.Windows.Forms.Application.DoEvents()
        System.Threading.Thread.Sleep(TheFrame)
    End Sub
    ''' <summary>
    ''' Creates a windowed hardware device on the PictureBox with a 16-bit depth buffer and a back
    ''' buffer the size of the box. It then sets default render states, materials and transforms,
    ''' and loads the default texture, the font and the sky. Everything runs under On Error Resume
    ''' Next: if device creation fails, the later steps fail silently too.
    ''' </summary>
    Public Sub Aktiviere(ByVal JourForm As Windows.Forms.PictureBox)
        On Error Resume Next
        MyPresentParameters = New PresentParameters()
        MyPresentParameters.Windowed = True
        MyPresentParameters.EnableAutoDepthStencil = True
        MyPresentParameters.AutoDepthStencilFormat = DepthFormat.D16
        MyPresentParameters.SwapEffect = SwapEffect.Discard
        MyPresentParameters.BackBufferCount = 1
        MyPresentParameters.BackBufferFormat = Microsoft.DirectX.Direct3D.Format.X8R8G8B8
        MyPresentParameters.BackBufferWidth = JourForm.Width
        MyPresentParameters.BackBufferHeight = JourForm.Height
        ' PresentInterval.One makes Present wait for the display refresh, which adds to the Sleep
        ' in EndeSynchronisation.
        MyPresentParameters.PresentationInterval = PresentInterval.One
        MyPresentParameters.PresentFlag = PresentFlag.LockableBackBuffer
        MyPresentParameters.MultiSample = MultiSampleType.None
        MyPresentParameters.DeviceWindow = JourForm
        MyPresentParameters.DeviceWindowHandle = JourForm.Handle
        ' Adapter 0; SoftwareVertexProcessing does transformation and lighting on the CPU.
        MYDEVICE = New Device(0, DeviceType.Hardware, JourForm, _
        CreateFlags.SoftwareVertexProcessing, _
        MyPresentParameters)
        MYDEVICE.RenderState.ZBufferEnable = True
        MYDEVICE.SamplerState(0).MinFilter = TextureFilter.Linear
        MYDEVICE.SamplerState(0).MagFilter = TextureFilter.Linear
        MYDEVICE.RenderState.SourceBlend = Blend.One
        MYDEVICE.RenderState.DestinationBlend = Blend.One

        MyViewPort = New Viewport
        MyViewPort.X = 0
        MyViewPort.Y = 0
        MyViewPort.Width = JourForm.Width
        MyViewPort.Height = JourForm.Height
        MyViewPort.MinZ = 0.0F
        MyViewPort.MaxZ = 1.0F
        MYDEVICE.Viewport = MyViewPort
        MYDEVICE.RenderState.AlphaBlendEnable = False
        ' Culling is off so both windings of every triangle are drawn, which is why the Ausricht
        ' variants of the shape builders only need to change the normal.
        MYDEVICE.RenderState.CullMode = Cull.None
        MYDEVICE.RenderState.Lighting = True '   Aktiviert Rendern mit Lichtern
        MYDEVICE.RenderState.SpecularEnable = False
        MYDEVICE.RenderState.DitherEnable = True            'Aktiviert Bessere Farbtiefe
        MYDEVICE.RenderState.ShadeMode = ShadeMode.Gouraud
        MYDEVICE.RenderState.Ambient = Color.FromArgb(200, 200, 200)
        MYDEVICE.RenderState.FogEnable = False
        MYDEVICE.RenderState.FogColor = Color.Beige                     'Setzt Nebelfarbe
        MYDEVICE.RenderState.FogTableMode = FogMode.Exp2                  'Setzt Nebel Modus
        MYDEVICE.RenderState.FogDensity = 0.6F ' Fogfaktor(Dichte)
        MYDEVICE.RenderState.FogVertexMode = FogMode.None 'Setzt Vertex Modus
        'Buffer Iniatilisierung
        TexturBuffer(0) = TextureLoader.FromFile(MYDEVICE, "default.bmp")

        MYDEVICE.SetTexture(0, TexturBuffer(0))

        ' Material 1 has a white emissive colour, so it adds full white to every vertex it lights.
        ' Material 0 has none and depends on the lights alone.
        TexturMaterial(0) = New Material()
        TexturMaterial(1) = New Material()
        'Setzt Materialparameter
        TexturMaterial(0).Ambient = Color.DarkGray
        TexturMaterial(0).Emissive = Color.Black
        TexturMaterial(0).Diffuse = Color.Gray
        TexturMaterial(0).Specular = Color.LightGray
        TexturMaterial(0).SpecularSharpness = 1.0F
        TexturMaterial(1).Ambient = Color.DarkGray
        TexturMaterial(1).Emissive = Color.White
        TexturMaterial(1).Diffuse = Color.Gray
        TexturMaterial(1).Specular = Color.LightGray
        TexturMaterial(1).SpecularSharpness = 1.0F
        MYDEVICE.Material = TexturMaterial(0)

        ' Matrix bauen und aktivieren
        matWorld = Matrix.Identity
        MYDEVICE.SetTransform(TransformType.World, matWorld) ' Matrix aktivieren
        ' Field of view of 0.7853982 radians (a quarter of pi) and a fixed 4:3 aspect, whatever
        ' shape the PictureBox has. The near plane is 0.01 and the far plane 10, so geometry more
        ' than 10 units from the eye is clipped.
        matProj = Matrix.PerspectiveFovLH(0.7853982F, _
        1.3333334F, 0.01F, 10.0F)
        MYDEVICE.SetTransform(TransformType.Projection, matProj)

        ' Starting view looking from (0, 0.1, 0.1) toward the origin; it lasts until BerechneCam
        ' is first called.
        Dim Auge As New Vector3(0.0F, 0.1F, 0.1F)
        Dim Center As New Vector3(0.0F, 0.0F, 0.0F)
        Dim Oben As New Vector3(0.0F, 1.0F, 0.0F)
        matView = Matrix.LookAtLH(Auge, Center, Oben)
        MYDEVICE.SetTransform(TransformType.View, matView)
        '###########
        mLANRALIX.mSchirmBreite = JourForm.Width
        mLANRALIX.mSchirmHöhe = JourForm.Height
        TheSprite = New Sprite(MYDEVICE)
        ' The font is loaded in scaled mode at 320 by 32, which matches the 20 by 2 grid of
        ' 16-pixel cells that InitFont lays out.
        LeseZeichensatz("font16.bmp", True)
        LeseSkyBild("sky.bmp")

    End Sub
    ''' <summary>
    ''' Releases the sky, the font, the sprite and the default texture before disposing the device
    ''' they were created on, then restores the cursor. Vertex buffers, other texture slots, sprites
    ''' and meshes are not released here; their own free methods must be called before this one.
    ''' </summary>
    Public Sub DeAktiviere()
        On Error Resume Next
        LöscheSkyBild()
        LöscheZeichensatz()
        TheSprite.Dispose()
        TheSprite = Nothing
        matWorld = New Matrix
        matProj = New Matrix
        matView = New Matrix
        TexturMaterial(0) = New Material
        TexturMaterial(1) = New Material
        TexturBuffer(0).Dispose()
        TexturBuffer(0) = Nothing
        MyViewPort = New Viewport
        MyPresentParameters = Nothing
        MYDEVICE.Dispose()
        MYDEVICE = Nothing
        ShowCursor(1)                                                    'Zeigt Maus an
    End Sub


    ''' <summary>
    ''' Starts animation AnimationNummer at frame Start with a full hold of Pause; the frame values
    ''' are texture slot numbers.
    ''' </summary>
    Public Sub SetzeTexturAnimation(ByVal AnimationNummer As Byte, ByVal Start As Byte, ByVal Ende As Byte, ByVal Pause As Byte)
        TexturAnimationBuffer(AnimationNummer) = Start
        TexturAnimationPause(AnimationNummer) = Pause
        TexturAnimationStart(AnimationNummer) = Start
        TexturAnimationEnde(AnimationNummer) = Ende
        TexturAnimationZaehler(AnimationNummer) = Pause
    End Sub
    ''' <summary>
    ''' Advances one tick. While the countdown is above 0 it only counts down; at 0 it reloads Pause
    ''' and moves to the next frame, wrapping from Ende back to Start. Example: Start 3, Ende 5,
    ''' Pause 2 reads 3, 3, 4, 4, 4, 5, 5, 5, 3 after successive calls.
    ''' </summary>
    Public Sub TexturAnimation(ByVal AnimationNummer As Byte)
        If TexturAnimationZaehler(AnimationNummer) <= 0 Then
            TexturAnimationZaehler(AnimationNummer) = TexturAnimationPause(AnimationNummer)
            If TexturAnimationBuffer(AnimationNummer) >= TexturAnimationEnde(AnimationNummer) Then
                TexturAnimationBuffer(AnimationNummer) = TexturAnimationStart(AnimationNummer)
            Else
                TexturAnimationBuffer(AnimationNummer) = TexturAnimationBuffer(AnimationNummer) + 1
            End If
        Else
            TexturAnimationZaehler(AnimationNummer) = TexturAnimationZaehler(AnimationNummer) - 1
        End If
    End Sub
    ''' <summary>
    ''' Returns the current frame for SetzeTextur; it fits that Byte parameter because every frame
    ''' comes from a Byte value.
    ''' </summary>
    Public Function SetTexturFromAnimation(ByVal AnimationNummer As Byte) As Integer
        Return TexturAnimationBuffer(AnimationNummer)
    End Function
    ''' <summary>
    ''' Loads the sky bitmap into an off-screen surface in the default pool. If loading fails, the
    ''' previous surface stays.
    ''' </summary>
    Public Sub LeseSkyBild(ByVal DateiName As String)
        On Error Resume Next
        Dim ImageOne As Bitmap
        ImageOne = New Bitmap(DateiName)
        TheSurface = New Surface(MYDEVICE, ImageOne, Pool.Default)
        ImageOne.Dispose()
    End Sub
    Public Sub LöscheSkyBild()
        On Error Resume Next
        TheSurface.Dispose()
        TheSurface = Nothing
    End Sub
    ''' <summary>
    ''' Stretches a source area of TheSurface onto the back buffer with linear filtering. The
    ''' parameter shadows the field of the same name, so the surface the caller passes is the one
    ''' used. Errors, such as a missing surface, are skipped.
    ''' </summary>
    Private Sub KopiereBild(ByVal ZuX As Integer, ByVal ZuY As Integer, ByVal ZuBreite As Integer, ByVal ZuHöhe As Integer, ByVal VonX As Integer, ByVal VonY As Integer, ByVal VonBreite As Integer, ByVal VonHöhe As Integer, ByVal TheSurface As Surface)
        On Error Resume Next
        Dim TheZiel As New Rectangle
        Dim TheQuell As New Rectangle
        TheZiel.X = ZuX
        TheZiel.Y = ZuY
        TheZiel.Width = ZuX + ZuBreite
        TheZiel.Height = ZuY + ZuHöhe
        TheQuell.X = VonX
        TheQuell.Y = VonY
        TheQuell.Width = VonX + VonBreite
        TheQuell.Height = VonY + VonHöhe
        ' The back-buffer reference is fetched and released again on every call.
        Dim TheBack As Surface = MYDEVICE.GetBackBuffer(0, 0, BackBufferType.Mono)
        MYDEVICE.StretchRectangle(TheSurface, TheQuell, TheBack, TheZiel, TextureFilter.Linear)
        TheBack.Dispose()
    End Sub
    ''' <summary>
    ''' V is the yaw and H the pitch, both in degrees, used as pixel offsets into the sky image; a
    ''' 360 by 180 window is stretched over the whole screen. The horizontal offset is 360 - V, so
    ''' yaw 90 starts at x 270. In OldMode the vertical offset is H itself; otherwise it is 90 - H,
    ''' so pitch 0 gives 90, 89 gives 1 and -89 gives 179.
    ''' </summary>
    Private Sub MaleSky(ByVal V As Integer, ByVal H As Integer, ByVal OldMode As Boolean)
        On Error Resume Next
        If V < TheSkyDrehSpeed Then V = TheSkyDrehSpeed
        If OldMode = True Then
            KopiereBild(0, 0, mLANRALIX.mSchirmBreite, mLANRALIX.mSchirmHöhe, -V + 360, H, 360, 180, TheSurface)
        Else
            KopiereBild(0, 0, mLANRALIX.mSchirmBreite, mLANRALIX.mSchirmHöhe, -V + 360, 180 - (H + 90), 360, 180, TheSurface)
        End If
    End Sub
    ''' <summary>
    ''' Private loader into a texture the caller holds; Modus works as in LeseTextur, with black as
    ''' the colour key.
    ''' </summary>
    Private Sub LeseSprite(ByVal DateiName As String, ByRef TheTextur As Texture, ByVal BreiteTextur As Integer, ByVal HöheTextur As Integer, ByVal Modus As Boolean)
        On Error Resume Next
        If Modus = False Then
            TheTextur = TextureLoader.FromFile(MYDEVICE, DateiName)
        Else
            TheTextur = TextureLoader.FromFile(MYDEVICE, DateiName, BreiteTextur, HöheTextur, 0, 0, Microsoft.DirectX.Direct3D.Format.A8R8G8B8, Pool.Default, Microsoft.DirectX.Direct3D.Filter.Linear, Microsoft.DirectX.Direct3D.Filter.None, Color.Black.ToArgb)
        End If
    End Sub
    ''' <summary>
    ''' Disposes and clears a texture the caller holds; if it is already Nothing, the error trap
    ''' skips the failed Dispose.
    ''' </summary>
    Private Sub LöscheSprite(ByRef TheTextur As Texture)
        On Error Resume Next
        TheTextur.Dispose()
        TheTextur = Nothing
    End Sub
    ''' <summary>
    ''' Draws a source cell of TheTextur at screen position (AnX, AnY), unscaled, rotated by Rotate
    ''' degrees (divided by 57.296) about the cell centre. The colour -1 is opaque white as ARGB, so
    ''' the texture is drawn without tinting.
    ''' </summary>
    Private Sub KopiereSprite(ByVal TheTextur As Texture, ByVal AnX As Integer, ByVal AnY As Integer, ByVal VonX As Integer, ByVal VonY As Integer, ByVal Breite As Integer, ByVal Höhe As Integer, ByVal Rotate As Integer)
        On Error Resume Next
        Dim TheQuell As New System.Drawing.Rectangle
        Dim TheZiel As New Vector2
        Dim TheZoom As New Vector2
        Dim Center As New Vector2
        TheZiel.X = AnX
        TheZiel.Y = AnY
        TheZoom.X = 1.0F
        TheZoom.Y = 1.0F
        Center.X = Breite / 2
        Center.Y = Höhe / 2
        TheQuell.X = VonX
        TheQuell.Y = VonY
        TheQuell.Width = VonX + Breite
        TheQuell.Height = VonY + Höhe
        TheSprite.Draw(TheTextur, TheQuell, TheZoom, Center, CSng(Rotate / 57.296), TheZiel, -1)
    End Sub
    ''' <summary>
    ''' Loads a sprite texture into slot Nummer (0 to 128). Modus True scales it to BreiteSprite by
    ''' HöheSprite in A8R8G8B8, with black as the transparent colour key. A failed load leaves the
    ''' slot as it was.
    ''' </summary>
    Public Sub LeseSprite(ByVal Nummer As Byte, ByVal DateiName As String, ByVal BreiteSprite As Integer, ByVal HöheSprite As Integer, ByVal Modus As Boolean)
        On Error Resume Next
        If Modus = False Then
            SpriteBuffer(Nummer) = TextureLoader.FromFile(MYDEVICE, DateiName)
        Else
            SpriteBuffer(Nummer) = TextureLoader.FromFile(MYDEVICE, DateiName, BreiteSprite, HöheSprite, 0, 0, Microsoft.DirectX.Direct3D.Format.A8R8G8B8, Pool.Default, Microsoft.DirectX.Direct3D.Filter.Linear, Microsoft.DirectX.Direct3D.Filter.None, Color.Black.ToArgb)
        End If
    End Sub
    ''' <summary>
    ''' The slot is cleared even if it was already empty, because the error trap skips the failed
    ''' Dispose.
    ''' </summary>
    Public Sub LöscheSprite(ByVal Nummer As Byte)
        On Error Resume Next
        SpriteBuffer(Nummer).Dispose()
        SpriteBuffer(Nummer) = Nothing
    End Sub
    ''' <summary>
    ''' Slot-based version of the private KopiereSprite; an empty slot makes the draw fail silently.
    ''' </summary>
    Public Sub KopiereSprite(ByVal Nummer As Byte, ByVal AnX As Integer, ByVal AnY As Integer, ByVal VonX As Integer, ByVal VonY As Integer, ByVal Breite As Integer, ByVal Höhe As Integer, ByVal Rotate As Integer)
        On Error Resume Next
        Dim TheQuell As New System.Drawing.Rectangle
        Dim TheZiel As New Vector2
        Dim TheZoom As New Vector2
        Dim Center As New Vector2
        TheZiel.X = AnX
        TheZiel.Y = AnY
        TheZoom.X = 1.0F
        TheZoom.Y = 1.0F
        Center.X = Breite / 2
        Center.Y = Höhe / 2
        TheQuell.X = VonX
        TheQuell.Y = VonY
        TheQuell.Width = VonX + Breite
        TheQuell.Height = VonY + Höhe
        TheSprite.Draw(SpriteBuffer(Nummer), TheQuell, TheZoom, Center, CSng(Rotate / 57.296), TheZiel, -1)
    End Sub
    '###### Zeichensatz Funktionen
    Private Sub InitFont()
        Dim x As Integer
        Dim y As Integer
        Dim B As Byte
        Dim ix As Integer
        Dim i As Integer
        FontBreite = 16
        FontHöhe = 16
        ix = 0
        B = 0
        For y = 1 To 2
            x = 0
            For i = 1 To 20
                XFontHohl(B) = x
                YFontHohl(B) = ix
                x = x + FontBreite
                B = B + 1
            Next
            ix = ix + FontHöhe
        Next
    End Sub
    Public Sub LeseZeichensatz(ByVal DateiName As String, ByVal Modus As Boolean)
        On Error Resume Next
        If Modus = False Then
            FontBuffer = TextureLoader.FromFile(MYDEVICE, DateiName)
        Else
            FontBuffer = TextureLoader.FromFile(MYDEVICE, DateiName, 320, 32, 0, 0, Microsoft.DirectX.Direct3D.Format.A8R8G8B8, Pool.Default, Microsoft.DirectX.Direct3D.Filter.None, Microsoft.DirectX.Direct3D.Filter.None, Color.Black.ToArgb)
        End If
    End Sub
    Public Sub LöscheZeichensatz()
        On Error Resume Next
        FontBuffer.Dispose()
        FontBuffer = Nothing
    End Sub
    ''' <summary>
    ''' Characters are lower-cased first, so upper and lower case share a glyph. Glyph order is a to
    ''' z (0 to 25), then 1 to 9 and 0 (26 to 35), then '.', ' ', '|' and '-'. Any other character draws
    ''' nothing but still takes its 16 pixels in TextAusgabe.
    ''' </summary>
    Public Sub ZeichenAusgabe(ByVal X As Integer, ByVal Y As Integer, ByVal C As Char)
        Dim TheZeichen As Char
        Dim TheQuell As Rectangle
        ' StrConv lower-cases the character, so the Select below only needs lower-case letters.
        TheZeichen = StrConv(C, VbStrConv.Lowercase)
        Select Case TheZeichen
            ' Every case follows the same pattern: take that glyph's cell and draw a FontBreite by
            ' FontHöhe area at (X, Y) without rotation.
            Case "a"
                TheQuell.X = XFontHohl(0)
                TheQuell.Y = YFontHohl(0)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "b"
                TheQuell.X = XFontHohl(1)
                TheQuell.Y = YFontHohl(1)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "c"
                TheQuell.X = XFontHohl(2)
                TheQuell.Y = YFontHohl(2)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "d"
                TheQuell.X = XFontHohl(3)
                TheQuell.Y = YFontHohl(3)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "e"
                TheQuell.X = XFontHohl(4)
                TheQuell.Y = YFontHohl(4)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "f"
                TheQuell.X = XFontHohl(5)
                TheQuell.Y = YFontHohl(5)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "g"
                TheQuell.X = XFontHohl(6)
                TheQuell.Y = YFontHohl(6)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "h"
                TheQuell.X = XFontHohl(7)
                TheQuell.Y = YFontHohl(7)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "i"
                TheQuell.X = XFontHohl(8)
                TheQuell.Y = YFontHohl(8)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "j"
                TheQuell.X = XFontHohl(9)
                TheQuell.Y = YFontHohl(9)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "k"
                TheQuell.X = XFontHohl(10)
                TheQuell.Y = YFontHohl(10)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "l"
                TheQuell.X = XFontHohl(11)
                TheQuell.Y = YFontHohl(11)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "m"
                TheQuell.X = XFontHohl(12)
                TheQuell.Y = YFontHohl(12)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "n"
                TheQuell.X = XFontHohl(13)
                TheQuell.Y = YFontHohl(13)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "o"
                TheQuell.X = XFontHohl(14)
                TheQuell.Y = YFontHohl(14)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "p"
                TheQuell.X = XFontHohl(15)
                TheQuell.Y = YFontHohl(15)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "q"
                TheQuell.X = XFontHohl(16)
                TheQuell.Y = YFontHohl(16)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "r"
                TheQuell.X = XFontHohl(17)
                TheQuell.Y = YFontHohl(17)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "s"
                TheQuell.X = XFontHohl(18)
                TheQuell.Y = YFontHohl(18)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "t"
                TheQuell.X = XFontHohl(19)
                TheQuell.Y = YFontHohl(19)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "u"
                TheQuell.X = XFontHohl(20)
                TheQuell.Y = YFontHohl(20)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "v"
                TheQuell.X = XFontHohl(21)
                TheQuell.Y = YFontHohl(21)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "w"
                TheQuell.X = XFontHohl(22)
                TheQuell.Y = YFontHohl(22)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "x"
                TheQuell.X = XFontHohl(23)
                TheQuell.Y = YFontHohl(23)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "y"
                TheQuell.X = XFontHohl(24)
                TheQuell.Y = YFontHohl(24)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "z"
                TheQuell.X = XFontHohl(25)
                TheQuell.Y = YFontHohl(25)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "1"
                TheQuell.X = XFontHohl(26)
                TheQuell.Y = YFontHohl(26)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "2"
                TheQuell.X = XFontHohl(27)
                TheQuell.Y = YFontHohl(27)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "3"
                TheQuell.X = XFontHohl(28)
                TheQuell.Y = YFontHohl(28)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "4"
                TheQuell.X = XFontHohl(29)
                TheQuell.Y = YFontHohl(29)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "5"
                TheQuell.X = XFontHohl(30)
                TheQuell.Y = YFontHohl(30)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "6"
                TheQuell.X = XFontHohl(31)
                TheQuell.Y = YFontHohl(31)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "7"
                TheQuell.X = XFontHohl(32)
                TheQuell.Y = YFontHohl(32)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "8"
                TheQuell.X = XFontHohl(33)
                TheQuell.Y = YFontHohl(33)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "9"
                TheQuell.X = XFontHohl(34)
                TheQuell.Y = YFontHohl(34)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "0"
                TheQuell.X = XFontHohl(35)
                TheQuell.Y = YFontHohl(35)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "."
                TheQuell.X = XFontHohl(36)
                TheQuell.Y = YFontHohl(36)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case " "
                TheQuell.X = XFontHohl(37)
                TheQuell.Y = YFontHohl(37)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "|"
                TheQuell.X = XFontHohl(38)
                TheQuell.Y = YFontHohl(38)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
            Case "-"
                TheQuell.X = XFontHohl(39)
                TheQuell.Y = YFontHohl(39)
                TheQuell.Width = FontBreite
                TheQuell.Height = FontHöhe
                KopiereSprite(FontBuffer, X, Y, TheQuell.X, TheQuell.Y, TheQuell.Width, TheQuell.Height, 0)
        End Select
    End Sub
    ''' <summary>
    ''' Draws Text one glyph per 16 pixels, starting from X; Y is used as given. With Center True, X
    ''' is replaced by half the screen width minus half the text width: on a screen 640 wide, 5
    ''' characters start at 320 - 40 = 280.
    ''' </summary>
    Public Sub TextAusgabe(ByVal X As Integer, ByVal Y As Integer, ByVal Text As String, ByVal Center As Boolean)
        Dim Zeichen As Char
        Dim i As Int16
        Dim Länge As Int16
        Länge = Len(Text)
        ' / is floating-point division in VB, and the result is rounded to the nearest whole
        ' number (half to even) when stored back into the Integer X.
        If Center = True Then X = mLANRALIX.mSchirmBreite / 2 - (Länge * 16) / 2
        For i = 1 To Länge
            Zeichen = Mid(Text, i, 1)
            ZeichenAusgabe(X, Y, Zeichen)
            X = X + 16
        Next i
    End Sub
    ''' <summary>
    ''' Line editor that takes one key code per call. A non-zero code other than 8 is appended while
    ''' the text is shorter than MaxiMal, and code 8 removes the last character if there is one. The
    ''' edited text is drawn and returned, and the caller must pass it back as FontBackup next time.
    ''' Example: with MaxiMal 3, text "abc" ignores further letters, but code 8 still yields "ab".
    ''' </summary>
    Public Function TextEingabe(ByVal Asci As Short, ByVal X As Integer, ByVal Y As Integer, ByVal Center As Boolean, ByVal MaxiMal As Byte, ByVal FontBackup As String) As String
        If Len(FontBackup) < MaxiMal Then
            If Asci <> 0 Then
                If Asci <> 8 Then FontBackup = FontBackup & Chr(Asci)
            End If
        End If
        If Asci = 8 Then
            If Len(FontBackup) > 0 Then FontBackup = Microsoft.VisualBasic.Left(FontBackup, Len(FontBackup) - 1)
        End If
        TextAusgabe(X, Y, FontBackup, Center)
        Return FontBackup
    End Function
    '###### Collision Funktionen
    Public Function VektorCollision(ByVal Min As mLANRALIX.D3DVECTOR, ByVal Max As mLANRALIX.D3DVECTOR, ByVal Self As mLANRALIX.D3DVECTOR) As Boolean
        VektorCollision = False
        If Self.X > Min.X - mLANRALIX.COLDicke Then
            If Self.X < Max.X + mLANRALIX.COLDicke Then
                If Self.Y > Min.Y - mLANRALIX.COLDicke Then
                    If Self.Y < Max.Y + mLANRALIX.COLDicke Then
                        If Self.Z > Min.Z - mLANRALIX.COLDicke Then
                            If Self.Z < Max.Z + mLANRALIX.COLDicke Then
                                VektorCollision = True
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Compares the squared distance between U and V with R, without taking a square root. Example:
    ''' U = (3,4,0) and V at the origin give D = 25, so the result is True only for an R of 25 or
    ''' more.
    ''' </summary>
    Public Function KugelCollision(ByVal U As mLANRALIX.D3DVECTOR, ByVal V As mLANRALIX.D3DVECTOR, ByVal R As Single) As Boolean
        Dim D As Single, Differenz As Vector3
        Differenz.X = U.X - V.X
        Differenz.Y = U.Y - V.Y
        Differenz.Z = U.Z - V.Z
        D = Differenz.X * Differenz.X + Differenz.Y * Differenz.Y + Differenz.Z * Differenz.Z
        If D <= R Then KugelCollision = True Else KugelCollision = False

    End Function
    ''' <summary>
    ''' The opposite of a box test: True when Self lies outside Min to Max on any axis. Points
    ''' exactly on a boundary count as inside.
    ''' </summary>
    Public Function RaumCollision(ByVal Min As mLANRALIX.D3DVECTOR, ByVal Max As mLANRALIX.D3DVECTOR, ByVal Self As mLANRALIX.D3DVECTOR) As Boolean
        RaumCollision = False
        If Self.X < Min.X Then RaumCollision = True
        If Self.Y < Min.Y Then RaumCollision = True
        If Self.Z < Min.Z Then RaumCollision = True
        If Self.X > Max.X Then RaumCollision = True
        If Self.Y > Max.Y Then RaumCollision = True
        If Self.Z > Max.Z Then RaumCollision = True
    End Function
    '####### Mesh Functions
    Public Sub LoadMesh(ByVal Nummer As Byte, ByVal MeshName As String, ByVal TexturName As String)
        ' Creates a fresh mesh object in slot Nummer (0 to 64) and has it load the mesh file and
        ' texture with a white colour on the current device. An object already in the slot is
        ' replaced without being freed.
        MYMESH(Nummer) = New cMKSIMPLEMESH
        MYMESH(Nummer).LeseMesh(MeshName, TexturName, Color.White, MYDEVICE)
    End Sub
    ''' <summary>
    ''' No error trap here, so freeing an empty slot raises an exception to the caller.
    ''' </summary>
    Public Sub FreeMesh(ByVal Nummer As Byte)
        MYMESH(Nummer).LöscheMesh()
        MYMESH(Nummer) = Nothing
    End Sub
    ''' <summary>
    ''' Converts the position and scale to Vector3 and passes them, with the three rotation values,
    ''' to the slot's mesh for drawing. The slot must have been filled by LoadMesh.
    ''' </summary>
    Public Sub DrawMesh(ByVal Nummer As Byte, ByVal Position As mLANRALIX.D3DVECTOR, ByVal Scale As mLANRALIX.D3DVECTOR, ByVal XR As Short, ByVal YR As Integer, ByVal ZR As Integer)
        With MYMESH(Nummer)
            Dim v1 As New Vector3(Position.X, Position.Y, Position.Z)
            Dim v2 As New Vector3(Scale.X, Scale.Y, Scale.Z)
            .MaleMesh(v1, v2, XR, YR, ZR, MYDEVICE)
        End With
    End Sub

    '##################################################################
    '##################################################################
    '##################################################################
    ' Objektparameter abhängig von WeltPosition und Relativperspektive
    '#####################################################################
    '#####################################################################
    '#####################################################################
    Public Property camWeltPositionX() As Single
        Get
            ' Reads and writes the eye position directly; a new value takes effect the next time
            ' BerechneCam runs.
            camWeltPositionX = WeltPositionX
        End Get
        Set(ByVal value As Single)
            WeltPositionX = value
        End Set
    End Property
    Public Property camWeltPositionY() As Single
        Get
            camWeltPositionY = WeltPositionY
        End Get
        Set(ByVal value As Single)
            WeltPositionY = value
        End Set
    End Property
    Public Property camWeltPositionZ() As Single
        Get
            camWeltPositionZ = WeltPositionZ
        End Get
        Set(ByVal value As Single)
            WeltPositionZ = value
        End Set
    End Property
    Public Property camWeltPositionXBackup() As Single
        Get
            ' Backup values are only stored here; nothing else in this class touches them.
            camWeltPositionXBackup = BackupWeltPositionX
        End Get
        Set(ByVal value As Single)
            BackupWeltPositionX = value
        End Set
    End Property
    Public Property camWeltPositionYBackup() As Single
        Get
            camWeltPositionYBackup = BackupWeltPositionY
        End Get
        Set(ByVal value As Single)
            BackupWeltPositionY = value
        End Set
    End Property
    Public Property camWeltPositionZBackup() As Single
        Get
            camWeltPositionZBackup = BackupWeltPositionZ
        End Get
        Set(ByVal value As Single)
            BackupWeltPositionZ = value
        End Set
    End Property
    Public Property camRotatedX() As Int16
        Get
            ' Setting the yaw bypasses SchaueCam's wrap, so a value outside 0 to 360 stays until a
            ' turn key is pressed. The view direction follows only at the next SetzeViewCam.
            camRotatedX = Drehung
        End Get
        Set(ByVal value As Int16)
            Drehung = value
        End Set
    End Property
    Public Property camRotatedY() As Int16
        Get
            ' Setting the pitch is not clamped either; SchaueCam applies its limits only while its
            ' pitch keys are pressed.
            camRotatedY = Neigung
        End Get
        Set(ByVal value As Int16)
            Neigung = value
        End Set
    End Property
    Public ReadOnly Property camViewX() As Single
        Get
            ' Read-only view direction, as last set by one of the SetzeViewCam overloads.
            camViewX = ViewPositionX
        End Get
    End Property
    Public ReadOnly Property camViewY() As Single
        Get
            camViewY = ViewPositionY
        End Get
    End Property
    Public ReadOnly Property camViewZ() As Single
        Get
            camViewZ = ViewPositionZ
        End Get
    End Property
    ''' <summary>
    ''' MaxActiveLights of adapter 0's hardware device: how many device light slots can be switched
    ''' on at once.
    ''' </summary>
    Public Function LeseAnzahlLichter() As Integer
        Return Manager.GetDeviceCaps(0, DeviceType.Hardware).MaxActiveLights
    End Function
End Class
