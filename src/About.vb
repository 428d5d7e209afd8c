' An About dialog that takes its title, version and product name from the application's metadata
' and its logo from the form icon, then scrolls a credits label leftward on a timer. Clicking the
' credits opens a web page, and the close button closes the form.
Partial Public Class About

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .Text = "About " & System.Windows.Forms.Application.ProductName
            .picLogo.Image = .Icon.ToBitmap()
            .lblProductName.Text = System.Windows.Forms.Application.ProductName
            .lblVersion.Text = "Version: " & System.Windows.Forms.Application.ProductVersion
            ' Starting at the group box width puts the label just past the visible right edge, so
            ' it scrolls in from the right.
            .lblCredits.Left = .GroupBoxCredits.Width
        End With
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' When Left falls to -535 or lower, the label jumps back to the right edge. Otherwise it
        ' moves one pixel left, so the scroll speed depends on the timer interval.
        If Me.lblCredits.Left <= -535 Then
            Me.lblCredits.Left = Me.GroupBoxCredits.Width
        Else
            Me.lblCredits.Left -= 1
        End If
    End Sub

    Private Sub bClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bClose.Click
        Me.Close()
    End Sub

    Private Sub lblCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCredits.Click
        ' Mono on Unix hands no URL to the desktop, so xdg-open gets it.
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            System.Diagnostics.Process.Start("xdg-open", "http://www.renviren.example")
        Else
            ' Elsewhere, starting the URL itself lets the shell open it in the default browser.
            System.Diagnostics.Process.Start("http://www.renviren.example")
        End If
    End Sub
End Class
