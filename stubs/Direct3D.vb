' Stand-in for Managed DirectX's Direct3D device (Microsoft.DirectX.Direct3D), which needs Windows'
' Direct3D: only the members that peldaVel calls. It renders nothing. The device keeps every state
' that it is handed, so that it can be read back, and records in Calls each frame step and draw with
' its arguments.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.DirectX

Namespace Microsoft.DirectX.Direct3D

    Public Enum DeviceType : Hardware : End Enum
    Public Enum CreateFlags : SoftwareVertexProcessing : End Enum
    Public Enum DepthFormat : D16 : End Enum
    Public Enum SwapEffect : Discard : End Enum
    Public Enum Format : X8R8G8B8 : A8R8G8B8 : End Enum
    Public Enum PresentInterval : One : End Enum
    Public Enum PresentFlag : LockableBackBuffer : End Enum
    Public Enum MultiSampleType : None : End Enum
    Public Enum TextureFilter : None : Linear : End Enum
    Public Enum Filter : None : Linear : End Enum
    Public Enum Blend : One : SourceAlpha : InvSourceAlpha : End Enum
    Public Enum Cull : None : End Enum
    Public Enum ShadeMode : Gouraud : End Enum
    Public Enum FogMode : None : Exp2 : End Enum
    Public Enum TransformType : World : View : Projection : End Enum
    Public Enum PrimitiveType : TriangleList : End Enum
    Public Enum LightType : Point : Spot : Directional : End Enum
    Public Enum BackBufferType : Mono : End Enum
    Public Enum Pool : [Default] : Managed : End Enum
    Public Enum Usage : None : End Enum
    Public Enum LockFlags : None : End Enum
    <Flags> Public Enum ClearFlags : Target = 1 : ZBuffer = 2 : End Enum
    <Flags> Public Enum VertexFormats : Position = 2 : Normal = 16 : Texture1 = 256 : End Enum

    Public Class PresentParameters
        Public Windowed, EnableAutoDepthStencil As Boolean
        Public AutoDepthStencilFormat As DepthFormat
        Public SwapEffect As SwapEffect
        Public BackBufferCount, BackBufferWidth, BackBufferHeight As Integer
        Public BackBufferFormat As Format
        Public PresentationInterval As PresentInterval
        Public PresentFlag As PresentFlag
        Public MultiSample As MultiSampleType
        Public DeviceWindow As Control
        Public DeviceWindowHandle As IntPtr
    End Class

    Public Structure Viewport
        Public X, Y, Width, Height As Integer
        Public MinZ, MaxZ As Single
    End Structure

    Public Class RenderStates
        Public ZBufferEnable, AlphaBlendEnable, Lighting, SpecularEnable, DitherEnable, FogEnable As Boolean
        Public SourceBlend, DestinationBlend As Blend
        Public CullMode As Cull
        Public ShadeMode As ShadeMode
        Public Ambient, FogColor As Color
        Public FogTableMode, FogVertexMode As FogMode
        Public FogDensity As Single
    End Class

    Public Class SamplerStates
        Public MinFilter, MagFilter As TextureFilter
    End Class

    Public Structure Material
        Public Ambient, Emissive, Diffuse, Specular As Color
        Public SpecularSharpness As Single
    End Structure

    Public Class Light
        Public Type As LightType
        Public Ambient, Diffuse, Specular As Color
        Public Attenuation0, Attenuation1, Attenuation2, Range, Falloff, OuterConeAngle, InnerConeAngle As Single
        Public XPosition, YPosition, ZPosition, XDirection, YDirection, ZDirection As Single
        Public Enabled As Boolean

        ''' <summary>
        ''' Nothing to send: the device reads its lights where they are set.
        ''' </summary>
        Public Sub Commit()
        End Sub
    End Class

    Public Structure Caps
        Public MaxActiveLights As Integer
    End Structure

    Public Class Manager
        Public Shared Function GetDeviceCaps(ByVal Adapter As Integer, ByVal Type As DeviceType) As Caps
            ' Every adapter and device type gets a fixed eight active lights here, whereas
            ' Direct3D reports the hardware's own limit.
            Return New Caps With {.MaxActiveLights = 8}
        End Function
    End Class

    ''' <summary>
    ''' What the device owns; Dispose only marks it released.
    ''' </summary>
    Public MustInherit Class Resource
        Implements IDisposable
        Public Disposed As Boolean

        Public Sub Dispose() Implements IDisposable.Dispose
            Disposed = True
        End Sub
    End Class

    ''' <summary>
    ''' A texture or surface read from a file, or a back buffer, with its size.
    ''' </summary>
    Public Class Texture
        Inherits Resource
        Public ReadOnly Name As String
        Public ReadOnly Width, Height As Integer

        Friend Sub New(ByVal Name As String, ByVal Width As Integer, ByVal Height As Integer)
            Me.Name = Name
            Me.Width = Width
            Me.Height = Height
        End Sub
    End Class

    ''' <summary>
    ''' In Managed DirectX a Surface is a Resource but not a Texture; here it derives from Texture
    ''' and carries only a name and a size.
    ''' </summary>
    Public Class Surface
        Inherits Texture

        Public Sub New(ByVal Device As Device, ByVal Bild As Bitmap, ByVal Pool As Pool)
            ' Only the bitmap's size is kept, under the name "Bitmap", and the device and pool are
            ' ignored, whereas Managed DirectX copies the pixels into a surface in that pool.
            MyBase.New("Bitmap", Bild.Width, Bild.Height)
        End Sub

        Friend Sub New(ByVal Width As Integer, ByVal Height As Integer)
            MyBase.New("BackBuffer", Width, Height)
        End Sub
    End Class

    Public Class CustomVertex
        Public Structure PositionNormalTextured
            Public X, Y, Z, Nx, Ny, Nz, Tu, Tv As Single

            Public Sub SetPosition(ByVal V As Vector3)
                X = V.X
                Y = V.Y
                Z = V.Z
            End Sub

            Public Sub SetNormal(ByVal V As Vector3)
                Nx = V.X
                Ny = V.Y
                Nz = V.Z
            End Sub
        End Structure
    End Class

    ''' <summary>
    ''' Lock hands back the buffer's own array, so what is written into it stays.
    ''' </summary>
    Public Class VertexBuffer
        Inherits Resource
        Public ReadOnly Data As Array

        Public Sub New(ByVal VertexType As Type, ByVal Anzahl As Integer, ByVal Device As Device, ByVal Usage As Usage, ByVal Format As VertexFormats, ByVal Pool As Pool)
            Data = Array.CreateInstance(VertexType, Anzahl)
        End Sub

        Public Function Lock(ByVal Offset As Integer, ByVal Flags As LockFlags) As Array
            Return Data
        End Function

        Public Sub Unlock()
        End Sub
    End Class

    Public Class Device
        Inherits Resource
        Public ReadOnly PresentParameters As PresentParameters
        Public ReadOnly RenderState As New RenderStates
        Public ReadOnly SamplerState() As SamplerStates = {New SamplerStates}
        Public ReadOnly Lights(7) As Light
        Public ReadOnly Textures(7) As Texture
        Public ReadOnly Transforms As New Dictionary(Of TransformType, Matrix)
        Public ReadOnly Calls As New List(Of Object())
        Public Viewport As Viewport
        Public InScene As Boolean
        Public Material As Material
        Public VertexFormat As VertexFormats
        Public StreamSource As VertexBuffer

        ''' <summary>
        ''' Adapter, type, window and flags are ignored and no hardware is asked, whereas Managed
        ''' DirectX creates the device for that window and throws if it cannot.
        ''' </summary>
        Public Sub New(ByVal Adapter As Integer, ByVal Type As DeviceType, ByVal Fenster As Control, ByVal Flags As CreateFlags, ByVal Parameters As PresentParameters)
            PresentParameters = Parameters
            For i As Integer = 0 To Lights.Length - 1
                Lights(i) = New Light
            Next
        End Sub

        Friend Sub Record(ByVal ParamArray Args() As Object)
            Calls.Add(Args)
        End Sub

        ''' <summary>
        ''' Never signals a lost device, whereas Managed DirectX throws DeviceLostException or
        ''' DeviceNotResetException here when the device is lost.
        ''' </summary>
        Public Sub TestCooperativeLevel()
        End Sub

        Public Sub Clear(ByVal Flags As ClearFlags, ByVal Farbe As Color, ByVal Z As Single, ByVal Stencil As Integer)
            Record("Clear", Flags, Farbe, Z, Stencil)
        End Sub

        Public Sub BeginScene()
            Record("BeginScene")
            InScene = True
        End Sub

        Public Sub EndScene()
            Record("EndScene")
            InScene = False
        End Sub

        Public Sub Present()
            Record("Present")
        End Sub

        Public Sub SetTexture(ByVal Stage As Integer, ByVal Textur As Texture)
            Textures(Stage) = Textur
        End Sub

        Public Sub SetTransform(ByVal Type As TransformType, ByVal M As Matrix)
            Transforms(Type) = M
        End Sub

        ''' <summary>
        ''' Stream number and offset are ignored, so one buffer stands for every stream.
        ''' </summary>
        Public Sub SetStreamSource(ByVal Stream As Integer, ByVal Buffer As VertexBuffer, ByVal Offset As Integer)
            StreamSource = Buffer
        End Sub

        Public Sub DrawPrimitives(ByVal Type As PrimitiveType, ByVal StartVertex As Integer, ByVal Anzahl As Integer)
            Record("DrawPrimitives", Type, StartVertex, Anzahl, StreamSource)
        End Sub

        Public Function GetBackBuffer(ByVal SwapChain As Integer, ByVal Nummer As Integer, ByVal Type As BackBufferType) As Surface
            ' Gives a new surface on each call, sized from the present parameters, not the
            ' device's own back buffer that Direct3D returns.
            Return New Surface(PresentParameters.BackBufferWidth, PresentParameters.BackBufferHeight)
        End Function

        ''' <summary>
        ''' Each rectangle is handed on as Direct3D's RECT: X, Y, Width, Height stand for left, top,
        ''' right, bottom; the cut-out that it names is recorded.
        ''' </summary>
        Public Sub StretchRectangle(ByVal Quelle As Surface, ByVal QuellRechteck As Rectangle, ByVal Ziel As Surface, ByVal ZielRechteck As Rectangle, ByVal Filter As TextureFilter)
            If Quelle Is Nothing Then Throw New ArgumentNullException(NameOf(Quelle))
            Record("StretchRectangle", Quelle, Rect(QuellRechteck), Ziel, Rect(ZielRechteck), Filter)
        End Sub

        Friend Shared Function Rect(ByVal R As Rectangle) As Rectangle
            Return Rectangle.FromLTRB(R.X, R.Y, R.Width, R.Height)
        End Function
    End Class

End Namespace
