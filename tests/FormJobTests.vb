<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program's start, File > Exit, About > Help and the About box's credits link.
''' </summary>
Public Class FormJobTests

    ' Puts a stand-in xdg-open first on PATH that writes down its arguments, runs the action and
    ' returns what it was handed.
    Private Function XdgOpenArguments(ByVal action As Action) As String
        Dim Bin As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim Log As String = Path.Combine(Bin, "log")
        Dim Script As String = Path.Combine(Bin, "xdg-open")
        File.WriteAllText(Script, "#!/bin/sh" & vbLf & "echo ""$@"" > """ & Log & ".part"" && mv """ & Log & ".part"" """ & Log & """" & vbLf)
        Process.Start("chmod", "+x """ & Script & """").WaitForExit()
        Dim OldPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", Bin & Path.PathSeparator & OldPath)
        Try
            action()
            Dim Waited As Integer = 0
            Do Until File.Exists(Log) OrElse Waited > 10000
                Threading.Thread.Sleep(100)
                Waited += 100
            Loop
            Return File.ReadAllText(Log).TrimEnd()
        Finally
            Environment.SetEnvironmentVariable("PATH", OldPath)
            Directory.Delete(Bin, True)
        End Try
    End Function

    <Fact>
    Public Sub Start_ShowsTheMainWindowAndTheAboutBox()
        Using MainForm As New Main, AboutBox As New About
            Assert.NotNull(MainForm.Icon)
            Assert.Equal("Welcome to MP3 Paker", MainForm.Status.Text)
            AboutBox.Show()
            Assert.NotNull(AboutBox.picLogo.Image)
            Assert.Equal("MP3 Paker", AboutBox.lblProductName.Text)
            Assert.Equal("Version: 1.0.0", AboutBox.lblVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Exit_EndsTheMessageLoop()
        Dim Program As New Threading.Thread(
            Sub()
                Dim MainForm As New Main
                AddHandler MainForm.Shown, Sub() MainForm.mnuFileExit.PerformClick()
                Application.Run(MainForm)
            End Sub)
        Program.Start()
        Assert.True(Program.Join(TimeSpan.FromSeconds(30)))
    End Sub

    <Fact>
    Public Sub Help_HandsTheHelpFileToXdgOpen()
        ' Here the test host is the running program, so the help file that the build copied is put
        ' beside it for the time of the test.
        Dim HelpFile As String = Path.Combine(Application.StartupPath, "Mp3 Paker.chm")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Mp3 Paker.chm"), HelpFile, True)
        Try
            Using MainForm As New Main
                Assert.Equal(HelpFile, XdgOpenArguments(Sub() MainForm.mnuAboutHelp.PerformClick()))
            End Using
        Finally
            File.Delete(HelpFile)
        End Try
    End Sub

    <Fact>
    Public Sub Credits_HandTheWebsiteToXdgOpen()
        Using AboutBox As New About
            Dim OnClick As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.Equal("http://www.renviren.example", XdgOpenArguments(Sub() OnClick.Invoke(AboutBox.lblCredits, New Object() {EventArgs.Empty})))
        End Using
    End Sub
End Class
