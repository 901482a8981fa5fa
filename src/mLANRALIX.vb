' Holds the program's shared constants, enums, vertex structures and public state. The cUSERFORM
' form writes the input fields, the screen size and the open flag, and publishes its picture box
' through oUserPictureBox, so other code can read them without a reference to the form.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Windows.Forms


Public Module mLANRALIX
#Region "Konstanten"

    'Dicke der Wände
    Public Const COLDicke As Single = 0.1F
    Public Const DISCol As Single = 0.5F

    '##################### Licht Konstanten ######################
    'Standard Wert d. Kegel
    Public Const LichtKegelAusenDefault As Integer = 160
    Public Const LichtKegelInnenDefault As Integer = 80

#End Region
#Region "Enumns"
    ''' <summary>
    ''' 55 and 40 equal 1000 divided by 18 and by 25, rounded down.
    ''' </summary>
    Enum FRAMES
        Frame18ProSekunde = 55
        Frame25ProSekunde = 40
    End Enum


    ''' <summary>
    ''' Members share values, so only two are distinct: Ohne through Mitte all equal 0, MitteEnde
    ''' and Ende equal 1.
    ''' </summary>
    Enum AUSSCHNIT
        Ohne = 0
        Anfang = 0
        AnfangMitte = 0
        Mitte = 0
        MitteEnde = 1
        Ende = 1
    End Enum

    Enum ROTATEMODE
        ROTATE_X = 0
        ROTATE_Y = 1
        ROTATE_Z = 2
    End Enum
#End Region
#Region "Structuren"
    Public Structure D3DVECTOR
        Public X, Y, Z As Single
    End Structure

    'Hier ist die Definition aus dem SDK, bei MyFVF ohne Normals Weglassen.
    Public Structure D3DVERTEX
        Public X, Y, Z As Single
        Public Nx, Ny, Nz As Single
        Public Tu, Tv As Single
    End Structure
#End Region
    Public TestText As String

    ''' <summary>
    ''' A bound of 255 gives 256 elements, indices 0 to 255.
    ''' </summary>
    Public KeyScann(255) As Boolean
    Public KeyScannCode(255) As Boolean
    Public KeyAsci As Char
    Public KeyAsciCode As Char
    Public MausX As Integer
    Public MausY As Integer
    Public MausB As Integer

    Public mSchirmBreite As Integer
    Public mSchirmHöhe As Integer
    Public mScreenIsOpen As Boolean

    Public oUserForm As Form
    Public oUserPictureBox As PictureBox


End Module
