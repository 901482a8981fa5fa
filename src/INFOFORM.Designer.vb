Partial Class INFOFORM
    Inherits System.Windows.Forms.Form
    Friend WithEvents MYPICTURE As System.Windows.Forms.PictureBox
    Friend WithEvents THEFRAME As System.Windows.Forms.GroupBox
    Friend WithEvents MYTIP As System.Windows.Forms.ToolTip
    Friend WithEvents MYBUTTON As System.Windows.Forms.Button
    Public WithEvents lblDescription As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents lblDisclaimer As System.Windows.Forms.Label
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(INFOFORM))
        Me.MYPICTURE = New System.Windows.Forms.PictureBox
        Me.THEFRAME = New System.Windows.Forms.GroupBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblDisclaimer = New System.Windows.Forms.Label
        Me.MYBUTTON = New System.Windows.Forms.Button
        Me.MYTIP = New System.Windows.Forms.ToolTip(Me.components)
        Me.THEFRAME.SuspendLayout()
        Me.SuspendLayout()
        '
        'MYPICTURE
        '
        Me.MYPICTURE.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.MYPICTURE.Image = CType(resources.GetObject("MYPICTURE.Image"), System.Drawing.Image)
        Me.MYPICTURE.Location = New System.Drawing.Point(8, 16)
        Me.MYPICTURE.Name = "MYPICTURE"
        Me.MYPICTURE.Size = New System.Drawing.Size(99, 128)
        Me.MYPICTURE.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.MYPICTURE.TabIndex = 0
        Me.MYPICTURE.TabStop = False
        Me.MYTIP.SetToolTip(Me.MYPICTURE, "Der vertig gemachte Autor, dieser DLL ...")
        '
        'THEFRAME
        '
        Me.THEFRAME.Controls.Add(Me.lblDescription)
        Me.THEFRAME.Controls.Add(Me.lblTitle)
        Me.THEFRAME.Controls.Add(Me.lblVersion)
        Me.THEFRAME.Controls.Add(Me.lblDisclaimer)
        Me.THEFRAME.Controls.Add(Me.MYBUTTON)
        Me.THEFRAME.Controls.Add(Me.MYPICTURE)
        Me.THEFRAME.Location = New System.Drawing.Point(8, 8)
        Me.THEFRAME.Name = "THEFRAME"
        Me.THEFRAME.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.THEFRAME.Size = New System.Drawing.Size(368, 216)
        Me.THEFRAME.TabIndex = 1
        Me.THEFRAME.TabStop = False
        '
        'lblDescription
        '
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.Black
        Me.lblDescription.Location = New System.Drawing.Point(120, 80)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.Size = New System.Drawing.Size(240, 64)
        Me.lblDescription.TabIndex = 37
        Me.lblDescription.Text = "Eine DLL zum rendern von 3D ... Total umbgebaut für den Compiler ..."
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.SystemColors.Control
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(120, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(240, 32)
        Me.lblTitle.TabIndex = 39
        Me.lblTitle.Text = "peldaVel-DLL"
        '
        'lblVersion
        '
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Control
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVersion.Location = New System.Drawing.Point(120, 56)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(240, 15)
        Me.lblVersion.TabIndex = 40
        Me.lblVersion.Text = "Version: Beta V.0.19 - Personal"
        '
        'lblDisclaimer
        '
        Me.lblDisclaimer.BackColor = System.Drawing.SystemColors.Control
        Me.lblDisclaimer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDisclaimer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisclaimer.ForeColor = System.Drawing.Color.Red
        Me.lblDisclaimer.Location = New System.Drawing.Point(8, 152)
        Me.lblDisclaimer.Name = "lblDisclaimer"
        Me.lblDisclaimer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDisclaimer.Size = New System.Drawing.Size(258, 55)
        Me.lblDisclaimer.TabIndex = 38
        Me.lblDisclaimer.Text = "Warnung: Dieses Programm ist urheberrechtlich geschütz und darf nur privat genutz" & _
        "t werden !!! "
        '
        'MYBUTTON
        '
        Me.MYBUTTON.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MYBUTTON.Location = New System.Drawing.Point(280, 168)
        Me.MYBUTTON.Name = "MYBUTTON"
        Me.MYBUTTON.Size = New System.Drawing.Size(72, 32)
        Me.MYBUTTON.TabIndex = 1
        Me.MYBUTTON.Text = "Logo"
        Me.MYTIP.SetToolTip(Me.MYBUTTON, "Bestätigen ...")
        '
        'INFOFORM
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 231)
        Me.Controls.Add(Me.THEFRAME)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "INFOFORM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Information"
        Me.THEFRAME.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
