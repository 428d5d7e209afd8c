' Runs a Windows Forms window that creates, opens, adds to and extracts from an archive file,
' using a fresh PakFileClass instance on each click for each archive operation. The current
' archive's path lives in PakedFile: New and Open set or clear it, and Add, Extract and Extract
' All read it. lstPakList holds the entry names that the open, add and extract calls share. Every
' handler reports progress through Status. Extraction passes each entry name through
' ExtractTarget, so a name that resolves outside the chosen folder is refused.
Partial Public Class Main : Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Windows Forms dialogs, including the folder browser, need a single-threaded apartment, which
    ''' this attribute gives the entry thread.
    ''' </summary>
    <STAThread()> _
    Shared Sub main()
        ' Visual styles are switched on before the first form is built, because they only apply to
        ' controls created afterwards; Run then blocks until the form closes or ExitThread is
        ' called.
        Application.EnableVisualStyles()
        Application.Run(New Main)
    End Sub 'main

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Holds the path of the current archive. It stays Nothing until New, Open or Add succeeds,
    ''' goes back to Nothing when New or Open fails, and Add and both extract handlers check it
    ''' first.
    ''' </summary>
    Private PakedFile As String = Nothing

    Private Sub bNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bNew.Click
        Status.Text = "Waiting User Input ... "
        Try
            Dim SaveAs As SaveFileDialog = New SaveFileDialog
            With SaveAs
                .Title = "Save Paked File As ... "
                .Filter = "Paked Files|*.pak.mp3|MP3|*.mp3|All Files|*.*"
                .CheckFileExists = False
                .DefaultExt = ".pak.mp3"
                .AddExtension = True
                .ShowDialog()
            End With
            ' A cancelled dialog leaves FileName empty, and Visual Basic treats Nothing as an
            ' empty string when comparing strings, so this test catches cancellation.
            If SaveAs.FileName <> Nothing Then
                Status.Text = "Creating new Paked File ... "
                Dim Paker As PakFileClass = New PakFileClass
                With Paker
                    ' PakedFile follows the result of PAKCreate, and the list is cleared either
                    ' way, so after a failure no archive is current and no stale entries remain.
                    If .PAKCreate(SaveAs.FileName) Then PakedFile = SaveAs.FileName Else PakedFile = Nothing
                    lstPakList.Items.Clear()
                End With
                Paker = Nothing
                If PakedFile <> Nothing Then Status.Text = "Paked File Created. Ready ... " Else Status.Text = "Paked File Creation Failed!"
            Else
                Status.Text = "Ready ... "
            End If
            SaveAs.Dispose()
            SaveAs = Nothing
        Catch
            Status.Text = "Paked File Creation Failed!"
        End Try
    End Sub

    Private Sub bOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOpen.Click
        Dim OpenF As OpenFileDialog = New OpenFileDialog
        Status.Text = "Waiting User Input ... "
        Try
            With OpenF
                .Title = "Open Paked File ... "
                .Filter = "Paked Files|*.pak.mp3|MP3|*.mp3|All Files|*.*"
                .ShowDialog()
            End With
            ' This is the same cancellation test as in bNew_Click.
            If OpenF.FileName <> Nothing Then
                Status.Text = "Reading Paked File"
                Dim Paker As PakFileClass = New PakFileClass
                With Paker
                    ' PAKOpen receives lstPakList; on failure PakedFile is cleared, so Add asks
                    ' for an archive again and both extract handlers refuse to run.
                    If .PAKOpen(OpenF.FileName, lstPakList) Then PakedFile = OpenF.FileName Else PakedFile = Nothing
                End With
                Paker = Nothing
                If PakedFile <> Nothing Then Status.Text = "Paked File Read. Ready ... " Else Status.Text = "Error Reading Paked File!"
            Else
                Status.Text = "Ready ... "
            End If
        Catch
            Status.Text = "Error Reading Paked File!"
        End Try
        OpenF.Dispose()
        OpenF = Nothing
    End Sub

    Private Sub bAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAdd.Click
        Dim OpenF As OpenFileDialog = New OpenFileDialog
        Dim OpenN As OpenFileDialog = New OpenFileDialog
        Status.Text = "Waiting User Input ... "
        Try
            ' With no current archive, Add first asks for one and opens it. Cancelling or a failed
            ' open exits without adding anything, and Exit Sub still runs the Finally block, which
            ' disposes the dialogs.
            If PakedFile = Nothing Then
                With OpenF
                    .Title = "Open Paked File ... "
                    .Filter = "Paked Files|*.pak.mp3|MP3|*.mp3|All Files|*.*"
                    .CheckFileExists = False
                    .DefaultExt = ".pak.mp3"
                    .AddExtension = True
                    .ShowDialog()
                End With
                If OpenF.FileName <> Nothing Then
                    Dim Paker As PakFileClass = New PakFileClass
                    If Paker.PAKOpen(OpenF.FileName, lstPakList) = True Then
                        Paker = Nothing
                        PakedFile = OpenF.FileName
                    Else
                        Status.Text = "Ready ..."
                        Exit Sub
                    End If
                Else
                    Status.Text = "Ready ..."
                    Exit Sub
                End If
                OpenF.Dispose()
                OpenF = Nothing
            End If
            With OpenN
                .Multiselect = True
                .Title = "Add File(s) ... "
                .Filter = "MP3|*.mp3|All Files|*.*"
                .ShowDialog()
            End With
            ' A cancelled multi-select dialog returns an empty FileNames array, so nothing is
            ' added.
            If OpenN.FileNames.Length <> 0 Then
                Dim Tmp As Integer
                Dim Errors As Boolean = False
                Status.Text = "Adding File(s) To Paked File ... "
                ' Lets the status text repaint before the adds run on the UI thread; otherwise the
                ' window would not update until they finish.
                System.Windows.Forms.Application.DoEvents()
                Dim Paker As PakFileClass = New PakFileClass
                ' Each file is stored under its bare name from FileNameFromPath. A False result
                ' only sets Errors and the loop goes on, while an exception jumps to Catch and
                ' skips the remaining files. For example, if the second of three files returns
                ' False, the third is still passed to PAKAdd and the error status is shown.
                For Tmp = 0 To UBound(OpenN.FileNames)
                    If Not Paker.PAKAdd(PakedFile, OpenN.FileNames(Tmp), FileNameFromPath(OpenN.FileNames(Tmp)), lstPakList) Then Errors = True
                Next
                Paker = Nothing
                If Errors = False Then Status.Text = "File(s) Added Successfully. Ready ... " Else Status.Text = "Error Adding File(s)!"
            Else
                Status.Text = "Ready ... "
            End If
        Catch
            Status.Text = "Error Adding File(s)!"
        Finally
            ' OpenF is already Nothing when it was released after the archive was opened.
            If OpenF IsNot Nothing Then OpenF.Dispose()
            OpenN.Dispose()
            OpenN = Nothing
        End Try
    End Sub

    Private Sub bExtract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bExtract.Click
        Status.Text = "Ready ... "
        ' Both checks run before the folder dialog, so it never opens without a current archive
        ' and a selected entry.
        If PakedFile = Nothing Then
            MessageBox.Show("Please open a paked file.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If lstPakList.SelectedIndex < 0 Then
            MessageBox.Show("Please Select a File to Extract", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Status.Text = "Waiting User Input ... "
        Dim FolderX As FolderBrowserDialog = New FolderBrowserDialog
        With FolderX
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowDialog()
        End With
        ' SelectedPath stays empty when the dialog is cancelled, and this comparison treats an
        ' empty string as Nothing.
        If FolderX.SelectedPath <> Nothing Then
            Dim Paker As PakFileClass = New PakFileClass
            If lstPakList.SelectedItem <> Nothing Then
                Status.Text = "Extracting " & lstPakList.SelectedItem & " From Paked File ... "
                Try
                    ' A Nothing target, meaning the entry name resolves outside the chosen folder,
                    ' is reported the same way as a failed PAKExtract.
                    Dim Target As String = ExtractTarget(FolderX.SelectedPath, lstPakList.SelectedItem)
                    If Target Is Nothing OrElse Not Paker.PAKExtract(PakedFile, lstPakList.SelectedItem, Target) Then
                        Status.Text = "Error Extracting File!"
                        MessageBox.Show("An error occur when trying to extract the file(s)", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Else
                        Status.Text = "File Extracted Successfully. Ready ... "
                    End If
                Catch ex As Exception
                    Status.Text = "Error Extracting File!"
                    MessageBox.Show("An error occur when trying to extract the file(s)", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                End Try
            Else
                Status.Text = "Ready ... "
            End If
            Paker = Nothing
        End If
        FolderX.Dispose()
        FolderX = Nothing
    End Sub

    Private Sub bExtractAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bExtractAll.Click
        Status.Text = "Ready ... "
        If PakedFile = Nothing Then
            MessageBox.Show("Please open a paked file.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Status.Text = "Waiting User Input ... "
        Dim FolderX As FolderBrowserDialog = New FolderBrowserDialog
        With FolderX
            .RootFolder = Environment.SpecialFolder.Desktop
            .ShowDialog()
        End With
        Dim Count As Integer
        Dim Errors As Boolean = False
        If FolderX.SelectedPath <> Nothing Then
            Dim Paker As PakFileClass = New PakFileClass
            ' A refused target or a False result shows a message and moves on to the next entry,
            ' but an exception shows its text and ends the loop. With entries a, b and c, where b
            ' returns False, c is still attempted and the final status reports an error.
            For Count = 0 To lstPakList.Items.Count - 1
                Status.Text = "Extracting " & lstPakList.Items(Count) & " From Paked File ... "
                Try
                    Dim Target As String = ExtractTarget(FolderX.SelectedPath, lstPakList.Items(Count))
                    If Target Is Nothing OrElse Not Paker.PAKExtract(PakedFile, lstPakList.Items(Count), Target) Then
                        MessageBox.Show("An error occur when trying to extract the file(s)", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Errors = True
                    End If
                Catch es As Exception
                    MessageBox.Show(es.ToString, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Errors = True
                    Exit For
                End Try
            Next
            Paker = Nothing
            If Errors = False Then Status.Text = "Extracted All Files From Pake File. Ready ... " Else Status.Text = "Error Extracting Files From Paked File!"
        Else
            Status.Text = "Ready ... "
        End If
        FolderX.Dispose()
        FolderX = Nothing
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Status.Text = "Exiting MP3 Paker ... "
        ' ExitThread ends the message loop started by Application.Run, which closes the main form
        ' and lets main return.
        Application.ExitThread()
    End Sub

    ''' <summary>
    ''' Builds the full output path for an entry and returns Nothing when that path would fall
    ''' outside folder. With folder C:\out, the entry a.mp3 gives C:\out\a.mp3. The entry ..\a.mp3
    ''' resolves to C:\a.mp3, which does not start with C:\out\, so Nothing is returned.
    ''' </summary>
    Friend Function ExtractTarget(ByVal folder As String, ByVal entry As String) As String
        Dim Base As String = Path.GetFullPath(folder)
        ' The trailing separator stops a sibling folder such as C:\out2 from passing the prefix
        ' test for C:\out. A folder that already ends in a separator, such as a drive root, is
        ' left unchanged.
        If Not Base.EndsWith(Path.DirectorySeparatorChar.ToString()) Then Base &= Path.DirectorySeparatorChar
        Dim Target As String = Path.GetFullPath(folder & Path.DirectorySeparatorChar & entry)
        ' The comparison ignores case, so C:\OUT and c:\out count as the same folder.
        If Not Target.StartsWith(Base, StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return Target
    End Function

    ''' <summary>
    ''' Returns the text after the last directory separator ("\" on Windows, "/" on Unix). For
    ''' example, "C:\a\b.mp3" has backslashes at positions 3 and 5, so LastPos becomes 6 and the
    ''' result is "b.mp3". It expects at least one separator, which the full paths from the file
    ''' dialog contain.
    ''' </summary>
    Friend Function FileNameFromPath(ByVal filename As String) As String
        Dim CurPos As Integer = 1
        Dim LastPos As Integer
        Do
            ' InStr is 1-based. Adding 1 moves the search past the separator just found, and
            ' leaves LastPos on the first character after it.
            CurPos = InStr(CurPos, filename, Path.DirectorySeparatorChar, CompareMethod.Text)
            If CurPos <> 0 Then
                CurPos = CurPos + 1
                LastPos = CurPos
            End If
        Loop While CurPos <> 0
        Return Mid(filename, LastPos)
    End Function

    Private Sub mnuAboutAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAboutAbout.Click
        ' The dialog is modal, so Dispose runs only after the About window has closed.
        Dim About As About = New About()
        About.ShowDialog()
        About.Dispose()
        About = Nothing
    End Sub

    Private Sub mnuAboutHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAboutHelp.Click
        Try
            Dim Help As New Process
            With Help
                ' On platforms other than Unix, the bare file name is started with the working
                ' directory set to the application folder.
                .StartInfo.WorkingDirectory = Application.StartupPath
                .StartInfo.FileName = "Mp3 Paker.chm"
                .StartInfo.WindowStyle = ProcessWindowStyle.Maximized
                ' Mono on Unix hands no document to the desktop, so xdg-open gets the full path.
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    .StartInfo.FileName = Path.Combine(Application.StartupPath, .StartInfo.FileName)
                    ' A missing help file is raised as an exception so that it reaches the same
                    ' message as any other start failure.
                    If Not File.Exists(.StartInfo.FileName) Then Throw New FileNotFoundException(.StartInfo.FileName)
                    ' The path is quoted because the help file name contains a space, which would
                    ' otherwise split it into two arguments for xdg-open.
                    .StartInfo.Arguments = """" & .StartInfo.FileName & """"
                    .StartInfo.FileName = "xdg-open"
                End If
                .Start()
            End With
        Catch
            ' Every failure here shows this message, not only a missing file: an unset platform
            ' handler or a failed process start does too.
            MessageBox.Show("Sorry, the help file has been deleted.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub
End Class
