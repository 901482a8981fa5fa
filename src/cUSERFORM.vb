''' <summary>
''' Full-screen form that records keyboard and mouse input into the shared fields of mLANRALIX,
''' where other code can read them. On Load it sets the 640 by 480 size fields and passes them to
''' the cWinAuf helper's screen mode call, then calls its topmost and cursor methods and publishes
''' its DISPLAY picture box through oUserPictureBox. On Closed it calls the cursor, restore and
''' topmost methods again with the opposite arguments. Key events keep one flag per key value, and
''' mouse events on DISPLAY keep the last position and a button code.
''' </summary>
Public Class cUSERFORM

    ''' <summary>
    ''' One instance serves both Load and Closed, so the calls made on close go to the same object
    ''' that made the changes.
    ''' </summary>
    Private MYFULLSCREEN As New cWinAuf

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub cUSERFORM_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        ' Stays False while the form is shown; both Closing and Closed set it True, so it turns
        ' True once closing starts.
        mScreenIsOpen = False
        mSchirmBreite = 640
        mSchirmHöhe = 480

        MYFULLSCREEN.SetScreenMode(mSchirmBreite, mSchirmHöhe, 32)
        MYFULLSCREEN.SetScreenTop(Me.Handle, True)
        MYFULLSCREEN.SetScreenCursor(False)
        Me.WindowState = FormWindowState.Maximized
        oUserPictureBox = Me.DISPLAY

    End Sub

    Private Sub cUSERFORM_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        mScreenIsOpen = True
    End Sub

    Private Sub cUSERFORM_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        MYFULLSCREEN.SetScreenCursor(True)
        MYFULLSCREEN.RestoreScreenMode()
        MYFULLSCREEN.SetScreenTop(Me.Handle, False)
        mScreenIsOpen = True
    End Sub

    Private Sub cUSERFORM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' A flag stays True from KeyDown until the KeyUp for the same key value, giving a table of
        ' held keys indexed 0 to 255.
        KeyScannCode(e.KeyValue) = True
    End Sub

    Private Sub cUSERFORM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Only the most recent character is kept; each KeyPress overwrites it.
        KeyAsciCode = e.KeyChar
    End Sub

    Private Sub cUSERFORM_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        KeyScannCode(e.KeyValue) = False
    End Sub

    Private Sub DISPLAY_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DISPLAY.MouseMove
        MausX = e.X
        MausY = e.Y

        ' Codes are left 1, right 2, middle 3; with no button, or a combination of buttons
        ' matching none of these, MausB keeps its previous value.
        If e.Button = MouseButtons.Left Then MausB = 1
        If e.Button = MouseButtons.Middle Then MausB = 3
        If e.Button = MouseButtons.Right Then MausB = 2
    End Sub

    Private Sub DISPLAY_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DISPLAY.MouseDown
        MausX = e.X
        MausY = e.Y

        If e.Button = MouseButtons.Left Then MausB = 1
        If e.Button = MouseButtons.Middle Then MausB = 3
        If e.Button = MouseButtons.Right Then MausB = 2
    End Sub

    Private Sub DISPLAY_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DISPLAY.MouseUp
        MausX = e.X
        MausY = e.Y
        ' Releasing any button sets the code to 0, even if another button is still held.
        MausB = 0
    End Sub

End Class
