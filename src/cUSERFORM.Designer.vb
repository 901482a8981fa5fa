Partial Class cUSERFORM
    Inherits System.Windows.Forms.Form
    Public WithEvents DISPLAY As System.Windows.Forms.PictureBox
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DISPLAY = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'DISPLAY
        '
        Me.DISPLAY.Location = New System.Drawing.Point(0, 0)
        Me.DISPLAY.Name = "DISPLAY"
        Me.DISPLAY.Size = New System.Drawing.Size(640, 480)
        Me.DISPLAY.TabIndex = 0
        Me.DISPLAY.TabStop = False
        '
        'cUSERFORM
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.DISPLAY)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cUSERFORM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
