''' <summary>
''' The jobs New, Open, Add, Extract and Extract All, through the calls that Main's handlers make.
''' </summary>
Public Class PakJobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own random temp folder,
    ''' and Dispose removes it with everything written inside.
    ''' </summary>
    Private ReadOnly Work As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Stands for the folder chosen for extraction; it lies inside Work, so the same recursive
    ''' delete clears it.
    ''' </summary>
    Private ReadOnly Out As String = Directory.CreateDirectory(Path.Combine(Work, "out")).FullName
    ''' <summary>
    ''' Only a path at first; no file exists here until PAKCreate makes it.
    ''' </summary>
    Private ReadOnly Pak As String = Path.Combine(Work, "test.pak.mp3")
    Private ReadOnly Paker As New PakFileClass
    Private ReadOnly MainForm As New Main
    ''' <summary>
    ''' Collects the names that PAKAdd lists, standing in for Main's list box.
    ''' </summary>
    Private ReadOnly List As New ListBox

    Public Sub Dispose() Implements IDisposable.Dispose
        MainForm.Dispose()
        Directory.Delete(Work, True)
    End Sub

    ' Writes a file of random bytes into the work folder and returns its full path.
    Private Function MakeFile(ByVal name As String, ByVal size As Integer) As String
        ' VB array bounds are upper indices, so size - 1 gives exactly size bytes, e.g. 256 gives
        ' indices 0 to 255.
        Dim Bytes(size - 1) As Byte
        ' Seeding with the size makes the bytes the same on every run for a given size.
        Call New Random(size).NextBytes(Bytes)
        Dim FullPath As String = Path.Combine(Work, name)
        File.WriteAllBytes(FullPath, Bytes)
        Return FullPath
    End Function

    ' Creates the archive as bNew_Click does and adds each file as bAdd_Click does.
    Private Sub PakFiles(ByVal ParamArray files As String())
        Assert.True(Paker.PAKCreate(Pak))
        For Each FullPath As String In files
            ' The entry name is the bare file name, not the full path, which Add_ListsTheBareNames
            ' checks.
            Assert.True(Paker.PAKAdd(Pak, FullPath, MainForm.FileNameFromPath(FullPath), List))
        Next
    End Sub

    ' Extracts an entry into the chosen folder as bExtract_Click does and returns the target.
    Private Function ExtractToOut(ByVal entry As String) As String
        ' ExtractTarget returns Nothing for a name that would leave the folder, as the last test
        ' shows.
        Dim Target As String = MainForm.ExtractTarget(Out, entry)
        Assert.True(Paker.PAKExtract(Pak, entry, Target))
        Return Target
    End Function

    <Fact>
    Public Sub New_WritesTheHeaderAndRefusesAnExistingFile()
        Assert.True(Paker.PAKCreate(Pak))
        ' "CDF1.0", then a 0 list pointer.
        Assert.Equal(New Byte() {67, 68, 70, 49, 46, 48, 0, 0, 0, 0}, File.ReadAllBytes(Pak))
        File.WriteAllText(Pak, "keep")
        ' A second create on a path that already exists must fail and leave the old content alone.
        Assert.False(Paker.PAKCreate(Pak))
        Assert.Equal("keep", File.ReadAllText(Pak))
    End Sub

    <Fact>
    Public Sub Add_ListsTheBareNames()
        PakFiles(MakeFile("one.mp3", 256), MakeFile("two.mp3", 300))
        Assert.Equal(New String() {"one.mp3", "two.mp3"}, List.Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub Add_RefusesALongNameOrALockedFileAndKeepsTheArchiveUsable()
        Dim One As String = MakeFile("one.mp3", 256)
        ' With no files this only creates an empty archive.
        PakFiles()
        ' A 255-character entry name is refused.
        Assert.False(Paker.PAKAdd(Pak, One, New String("a"c, 255), List))
        ' FileShare.None stops PAKAdd from reading the source, so this add fails; after the lock
        ' is gone the same add succeeds.
        Using Lock As New FileStream(One, FileMode.Open, FileAccess.Read, FileShare.None)
            Assert.False(Paker.PAKAdd(Pak, One, "one.mp3", List))
        End Using
        Assert.True(Paker.PAKAdd(Pak, One, "one.mp3", List))
        ' A separate reader opening the archive shows that the failed adds left it readable.
        Assert.True(New PakFileClass().PAKOpen(Pak, New ListBox))
    End Sub

    <Fact>
    Public Sub Open_ListsTheEntriesOfAnArchive()
        PakFiles(MakeFile("one.mp3", 256), MakeFile("two.mp3", 300))
        Dim Fresh As New ListBox
        ' A new reader and list box make the names come from the file, not from state left by the
        ' adds.
        Assert.True(New PakFileClass().PAKOpen(Pak, Fresh))
        Assert.Equal(New String() {"one.mp3", "two.mp3"}, Fresh.Items.Cast(Of String)().ToArray())
    End Sub

    <Fact>
    Public Sub Extract_WritesTheEntryIntoTheChosenFolder()
        Dim Two As String = MakeFile("two.mp3", 300)
        PakFiles(MakeFile("one.mp3", 256), Two)
        Dim Target As String = ExtractToOut("two.mp3")
        Assert.Equal(Path.Combine(Out, "two.mp3"), Target)
        Assert.Equal(File.ReadAllBytes(Two), File.ReadAllBytes(Target))
    End Sub

    <Fact>
    Public Sub ExtractAll_WritesEveryListedEntry()
        PakFiles(MakeFile("one.mp3", 256), MakeFile("two.mp3", 300))
        For Each Entry As String In List.Items
            ' Sources were written into Work under their entry names, so each entry maps back to
            ' its original.
            Assert.Equal(File.ReadAllBytes(Path.Combine(Work, Entry)), File.ReadAllBytes(ExtractToOut(Entry)))
        Next
        ' Exactly two files means nothing else was written into the folder.
        Assert.Equal(2, Directory.GetFiles(Out).Length)
    End Sub

    ''' <summary>
    ''' The sizes fall just under, exactly on, and well past one million bytes.
    ''' </summary>
    <Theory>
    <InlineData(999999)>
    <InlineData(1000000)>
    <InlineData(2500000)>
    Public Sub Extract_CopiesLargeEntriesByteForByte(ByVal size As Integer)
        Dim Big As String = MakeFile("big.mp3", size)
        PakFiles(Big)
        Assert.Equal(File.ReadAllBytes(Big), File.ReadAllBytes(ExtractToOut("big.mp3")))
    End Sub

    <Fact>
    Public Sub Extract_RefusesAnExistingFileAMissingFolderAndANameOutsideTheFolder()
        PakFiles(MakeFile("one.mp3", 256))
        ' A target in a folder that does not exist fails rather than creating the folder.
        Assert.False(Paker.PAKExtract(Pak, "one.mp3", Path.Combine(Out, "missing", "one.mp3")))
        Dim Existing As String = Path.Combine(Out, "one.mp3")
        File.WriteAllText(Existing, "keep")
        Assert.False(Paker.PAKExtract(Pak, "one.mp3", Existing))
        Assert.Equal("keep", File.ReadAllText(Existing))
        ' The archive was released after the missing folder, so it can be added to.
        Assert.True(Paker.PAKAdd(Pak, Path.Combine(Work, "one.mp3"), "two.mp3", List))
        ' A name starting with ".." gets no target at all.
        Assert.Null(MainForm.ExtractTarget(Out, ".." & Path.DirectorySeparatorChar & "one.mp3"))
    End Sub
End Class
