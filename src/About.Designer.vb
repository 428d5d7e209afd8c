Partial Public Class About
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
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bClose As System.Windows.Forms.Button
    Friend WithEvents GroupBoxCredits As System.Windows.Forms.GroupBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblCredits As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(About))
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.lblProductName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bClose = New System.Windows.Forms.Button()
        Me.GroupBoxCredits = New System.Windows.Forms.GroupBox()
        Me.lblCredits = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBoxCredits.SuspendLayout()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picLogo.Location = New System.Drawing.Point(8, 16)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(128, 128)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'lblProductName
        '
        Me.lblProductName.AutoSize = True
        Me.lblProductName.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblProductName.Location = New System.Drawing.Point(152, 16)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(102, 16)
        Me.lblProductName.TabIndex = 1
        Me.lblProductName.Text = "[PRODUCT NAME]"
        Me.lblProductName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblVersion.Location = New System.Drawing.Point(152, 40)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(80, 16)
        Me.lblVersion.TabIndex = 2
        Me.lblVersion.Text = "Version: [0.0.0]"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label1.Location = New System.Drawing.Point(152, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 44)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "This program was developed by Sample Author. Copyrights to Renviren."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'bClose
        '
        Me.bClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bClose.Location = New System.Drawing.Point(216, 120)
        Me.bClose.Name = "bClose"
        Me.bClose.Size = New System.Drawing.Size(64, 24)
        Me.bClose.TabIndex = 4
        Me.bClose.Text = "&Close"
        '
        'GroupBoxCredits
        '
        Me.GroupBoxCredits.Controls.Add(Me.lblCredits)
        Me.GroupBoxCredits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBoxCredits.Location = New System.Drawing.Point(10, 144)
        Me.GroupBoxCredits.Name = "GroupBoxCredits"
        Me.GroupBoxCredits.Size = New System.Drawing.Size(272, 40)
        Me.GroupBoxCredits.TabIndex = 5
        Me.GroupBoxCredits.TabStop = False
        '
        'lblCredits
        '
        Me.lblCredits.AutoSize = True
        Me.lblCredits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblCredits.Location = New System.Drawing.Point(8, 16)
        Me.lblCredits.Name = "lblCredits"
        Me.lblCredits.Size = New System.Drawing.Size(571, 16)
        Me.lblCredits.TabIndex = 0
        Me.lblCredits.Text = "Click this label to visit our website and find more information and updates. Plea" & _
        "se provide feed back in our forums"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 10
        '
        'About
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 192)
        Me.Controls.Add(Me.GroupBoxCredits)
        Me.Controls.Add(Me.bClose)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblProductName)
        Me.Controls.Add(Me.picLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "About"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.GroupBoxCredits.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
