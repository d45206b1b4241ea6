<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lbHide As System.Windows.Forms.Label
    Friend WithEvents lbBaloon As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.btnClose = New System.Windows.Forms.Button
        Me.lbHide = New System.Windows.Forms.Label
        Me.lbBaloon = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.BackgroundImage = CType(resources.GetObject("btnClose.BackgroundImage"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(8, 240)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(280, 23)
        Me.btnClose.TabIndex = 0
        '
        'lbHide
        '
        Me.lbHide.BackColor = System.Drawing.Color.Transparent
        Me.lbHide.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHide.ForeColor = System.Drawing.Color.White
        Me.lbHide.Location = New System.Drawing.Point(16, 8)
        Me.lbHide.Name = "lbHide"
        Me.lbHide.Size = New System.Drawing.Size(272, 56)
        Me.lbHide.TabIndex = 1
        Me.lbHide.Text = "HIDE ZONE"
        Me.lbHide.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbBaloon
        '
        Me.lbBaloon.BackColor = System.Drawing.Color.Transparent
        Me.lbBaloon.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBaloon.ForeColor = System.Drawing.Color.White
        Me.lbBaloon.Location = New System.Drawing.Point(32, 128)
        Me.lbBaloon.Name = "lbBaloon"
        Me.lbBaloon.Size = New System.Drawing.Size(232, 56)
        Me.lbBaloon.TabIndex = 2
        Me.lbBaloon.Text = "BALOON"
        Me.lbBaloon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbBaloon)
        Me.Controls.Add(Me.lbHide)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Funny Form"
        Me.ResumeLayout(False)

    End Sub

End Class
