Partial Public Class Main : Inherits System.Windows.Forms.Form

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
    Friend WithEvents bOpen As System.Windows.Forms.Button
    Friend WithEvents lstPakList As System.Windows.Forms.ListBox
    Friend WithEvents bExtract As System.Windows.Forms.Button
    Friend WithEvents bExtractAll As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAboutAbout As System.Windows.Forms.MenuItem
    Friend WithEvents bNew As System.Windows.Forms.Button
    Friend WithEvents bAdd As System.Windows.Forms.Button
    Friend WithEvents Status As System.Windows.Forms.StatusBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuAboutHelp As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Main))
        Me.bOpen = New System.Windows.Forms.Button
        Me.lstPakList = New System.Windows.Forms.ListBox
        Me.bAdd = New System.Windows.Forms.Button
        Me.bExtract = New System.Windows.Forms.Button
        Me.bExtractAll = New System.Windows.Forms.Button
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuAboutAbout = New System.Windows.Forms.MenuItem
        Me.bNew = New System.Windows.Forms.Button
        Me.Status = New System.Windows.Forms.StatusBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuAboutHelp = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'bOpen
        '
        Me.bOpen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bOpen.Location = New System.Drawing.Point(105, 8)
        Me.bOpen.Name = "bOpen"
        Me.bOpen.Size = New System.Drawing.Size(88, 40)
        Me.bOpen.TabIndex = 1
        Me.bOpen.Text = "&Open"
        Me.ToolTip1.SetToolTip(Me.bOpen, "Openes a Paked File")
        '
        'lstPakList
        '
        Me.lstPakList.Location = New System.Drawing.Point(8, 56)
        Me.lstPakList.Name = "lstPakList"
        Me.lstPakList.Size = New System.Drawing.Size(472, 199)
        Me.lstPakList.TabIndex = 5
        '
        'bAdd
        '
        Me.bAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bAdd.Location = New System.Drawing.Point(200, 8)
        Me.bAdd.Name = "bAdd"
        Me.bAdd.Size = New System.Drawing.Size(88, 40)
        Me.bAdd.TabIndex = 2
        Me.bAdd.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.bAdd, "Add Files to a Paked File")
        '
        'bExtract
        '
        Me.bExtract.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bExtract.Location = New System.Drawing.Point(297, 8)
        Me.bExtract.Name = "bExtract"
        Me.bExtract.Size = New System.Drawing.Size(88, 40)
        Me.bExtract.TabIndex = 3
        Me.bExtract.Text = "&Extract"
        Me.ToolTip1.SetToolTip(Me.bExtract, "Extract Selected File")
        '
        'bExtractAll
        '
        Me.bExtractAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bExtractAll.Location = New System.Drawing.Point(393, 8)
        Me.bExtractAll.Name = "bExtractAll"
        Me.bExtractAll.Size = New System.Drawing.Size(88, 40)
        Me.bExtractAll.TabIndex = 4
        Me.bExtractAll.Text = "Extract A&ll"
        Me.ToolTip1.SetToolTip(Me.bExtractAll, "Extract All Files")
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuAbout})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Shortcut = System.Windows.Forms.Shortcut.AltF4
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 1
        Me.mnuAbout.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAboutHelp, Me.mnuAboutAbout})
        Me.mnuAbout.Text = "A&bout"
        '
        'mnuAboutAbout
        '
        Me.mnuAboutAbout.Index = 1
        Me.mnuAboutAbout.Text = "About"
        '
        'bNew
        '
        Me.bNew.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.bNew.Location = New System.Drawing.Point(9, 8)
        Me.bNew.Name = "bNew"
        Me.bNew.Size = New System.Drawing.Size(88, 40)
        Me.bNew.TabIndex = 0
        Me.bNew.Text = "&New"
        Me.ToolTip1.SetToolTip(Me.bNew, "Creates a New Paked File")
        '
        'Status
        '
        Me.Status.Location = New System.Drawing.Point(0, 269)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(490, 22)
        Me.Status.SizingGrip = False
        Me.Status.TabIndex = 6
        Me.Status.Text = "Welcome to MP3 Paker"
        Me.ToolTip1.SetToolTip(Me.Status, "Current Status")
        '
        'mnuAboutHelp
        '
        Me.mnuAboutHelp.Index = 0
        Me.mnuAboutHelp.Text = "Help"
        '
        'Main
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(490, 291)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.bNew)
        Me.Controls.Add(Me.bExtractAll)
        Me.Controls.Add(Me.bExtract)
        Me.Controls.Add(Me.bAdd)
        Me.Controls.Add(Me.lstPakList)
        Me.Controls.Add(Me.bOpen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MP3 Paker"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
