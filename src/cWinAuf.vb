Imports System.Runtime.InteropServices

''' <summary>
''' Switches the display mode, keeps a window on top and shows or hides the cursor through user32,
''' for the render window.
''' </summary>
Public Class cWinAuf
    ' Only the DEVMODE fields that a mode change needs, at their offsets in the 156-byte ANSI layout.
    <StructLayout(LayoutKind.Explicit, Size:=156)> Private Structure DEVMODE
        <FieldOffset(36)> Public dmSize As Int16
        <FieldOffset(40)> Public dmFields As Int32
        <FieldOffset(104)> Public dmBitsPerPel As Int32
        <FieldOffset(108)> Public dmPelsWidth As Int32
        <FieldOffset(112)> Public dmPelsHeight As Int32
    End Structure
    Private Declare Function ChangeDisplaySettings Lib "user32" Alias "ChangeDisplaySettingsA" (ByRef lpDevMode As DEVMODE, ByVal dwFlags As Int32) As Int32
    Private Declare Function RestoreDisplaySettings Lib "user32" Alias "ChangeDisplaySettingsA" (ByVal lpDevMode As IntPtr, ByVal dwFlags As Int32) As Int32
    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Int32, ByVal y As Int32, ByVal cx As Int32, ByVal cy As Int32, ByVal wFlags As Int32) As Int32
    Private Declare Function ShowCursor Lib "user32" (ByVal bShow As Int32) As Int32

    ''' <summary>
    ''' Switches to Breite x Höhe with Bits colour depth for as long as the program runs
    ''' (CDS_FULLSCREEN), until RestoreScreenMode.
    ''' </summary>
    Public Sub SetScreenMode(ByVal Breite As Integer, ByVal Höhe As Integer, ByVal Bits As Integer)
        Dim Modus As New DEVMODE
        Modus.dmSize = 156
        Modus.dmFields = &H40000 Or &H80000 Or &H100000                 'DM_BITSPERPEL, DM_PELSWIDTH, DM_PELSHEIGHT
        Modus.dmBitsPerPel = Bits
        Modus.dmPelsWidth = Breite
        Modus.dmPelsHeight = Höhe
        ChangeDisplaySettings(Modus, 4)
    End Sub
    ''' <summary>
    ''' Goes back to the mode stored in the registry.
    ''' </summary>
    Public Sub RestoreScreenMode()
        RestoreDisplaySettings(IntPtr.Zero, 0)
    End Sub
    ''' <summary>
    ''' Oben = True keeps the window above all others (HWND_TOPMOST), False releases it
    ''' (HWND_NOTOPMOST). Position and size stay (SWP_NOSIZE Or SWP_NOMOVE).
    ''' </summary>
    Public Sub SetScreenTop(ByVal Handle As IntPtr, ByVal Oben As Boolean)
        SetWindowPos(Handle, New IntPtr(If(Oben, -1, -2)), 0, 0, 0, 0, 3)
    End Sub
    ''' <summary>
    ''' ShowCursor counts: each False needs a True to show the cursor again.
    ''' </summary>
    Public Sub SetScreenCursor(ByVal Zeigen As Boolean)
        ShowCursor(If(Zeigen, 1, 0))
    End Sub
End Class
