''' <summary>
''' Reads and writes a single-file archive: six header bytes, a 4-byte Integer at byte 7 holding the
''' 1-based position of the entry table (0 while empty), the stored files' bytes, then the table at
''' the end. Each table entry is a 4-byte start, a 4-byte length and a NUL-terminated name.
''' </summary>
Public Class PakFileClass
    ''' <summary>
    ''' Set by PAKOpen and PAKCreate and cleared when PAKOpen fails; PAKExtract takes its own
    ''' parameter of the same name, which hides this field there.
    ''' </summary>
    Dim PAKFile As String
    ''' <summary>
    ''' A working cursor that every method reloads from byte 7 and moves forward, so its value
    ''' between calls means nothing.
    ''' </summary>
    Dim FileListStart As Integer
    Dim Header As String
    Dim FileList As String
    ''' <summary>
    ''' Fills the list with each entry's name in table order and returns True when the header checks
    ''' out; the list is cleared first, so it is empty on every failure.
    ''' </summary>
    Public Function PAKOpen(ByRef FileName As String, ByRef lstAny As System.Windows.Forms.ListBox) As Boolean
        Dim FN As Object
        On Error GoTo ErrorHandler
        lstAny.Items.Clear()
        If PAKValid(FileName) Then
            PAKOpen = True
            FN = FreeFile()
            FileOpen(FN, FileName, OpenMode.Binary)
            ' The table position lives at byte 7, right after the six header bytes.
            FileGet(FN, FileListStart, 7)
            If FileListStart = 0 Then
                MessageBox.Show("Empy file!", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                FileClose(FN)
                Exit Function
            End If
            PAKFile = FileName
            lstAny.Items.Clear()
            Dim Str As String
            Dim ItemStart As Integer
            Dim ItemLen As Integer
            Do
                FileGet(FN, ItemStart, FileListStart)
                FileListStart = FileListStart + 4
                FileGet(FN, ItemLen, FileListStart)
                FileListStart = FileListStart + 4
                Str = New String(Chr(0), 255)
                FileGet(FN, Str, FileListStart)
                ' Keeps the text before the first NUL; with no NUL in the 255 bytes the length
                ' passed to Mid is -1, which raises an error and lands in ErrorHandler.
                Str = Mid(Str, 1, InStr(1, Str, Chr(0)) - 1)
                ' Moves past the name and its NUL to the next entry, e.g. a name "a.txt" moves the
                ' cursor 6 bytes.
                FileListStart = FileListStart + Len(Str) + 1
                If Str = "" Or ItemStart = 0 Or ItemLen = 0 Then
                    MessageBox.Show("Empty File!", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    FileClose(FN)
                    Exit Function
                End If
                lstAny.Items.Add(Str)
            Loop Until FileListStart > LOF(FN)
        Else
            PAKOpen = False
            PAKFile = ""
            MessageBox.Show("Invalid Pak File", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(FN)
            Exit Function
        End If
        FileClose(FN)
        Exit Function
ErrorHandler:
        ' Every read error is reported, returns False and closes the archive.
        If Err.Number <> 0 Then
            PAKOpen = False
            PAKFile = ""
            lstAny.Items.Clear()
            MessageBox.Show("An error occur when trying to read file!", System.Windows.Forms.Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(FN)
        End If
    End Function
    Private Function PAKValid(ByRef PAKFileName As String) As Boolean
        ' Six NUL characters make FileGet read exactly six bytes for the header compare.
        Dim Str As String = New String(Chr(0), 6)
        If Not FileExist(PAKFileName) Then
            PAKValid = False
            Exit Function
        End If
        Dim FN As Object = FreeFile()
        FileOpen(FN, PAKFileName, OpenMode.Binary)
        FileGet(FN, Str, 1)
        If Str = "CDF1.0" Then
            PAKValid = True
        Else
            PAKValid = False
        End If
        FileClose(FN)
    End Function
    Public Function PAKAdd(ByRef FilePAK As String, ByRef FileADD As String, ByRef NameADD As String, ByRef lstAny As System.Windows.Forms.ListBox) As Boolean
        Dim FN As Integer, file As Integer
        On Error GoTo noadd
        ' The NUL is written with the name, so the 255 check below counts it.
        NameADD = NameADD & Chr(0)

        ' Open and Extract read a name and its NUL from 255 bytes, so a longer name is refused.
        If Not FileExist(FilePAK) Or Not FileExist(FileADD) Or Len(NameADD) > 255 Then Exit Function

        If PAKValid(FilePAK) Then

            FN = FreeFile()
            FileOpen(FN, FilePAK, OpenMode.Binary)
            FileGet(FN, FileListStart, 7)
            If FileListStart = 0 Then
                ' An empty archive gets its first file after the header and pointer, at byte 11
                ' for a fresh 10-byte archive.
                FileListStart = LOF(FN) + 1
                FileList = ""
            Else
                ' Saves the whole existing table, because the new file's bytes are written over
                ' it.
                FileList = New String(Chr(0), LOF(FN) - FileListStart + 1)
                FileGet(FN, FileList, FileListStart)
            End If
            ' The new file starts where the old table started.
            Dim StartFile As Integer = FileListStart
            Dim LenFile As Integer = FileLen(FileADD)
            file = FreeFile()
            Dim loop1 As Object
            Dim Str As String
            Application.DoEvents()
            FileOpen(file, FileADD, OpenMode.Binary)
            ' Files over 1,000,000 bytes are copied in 1,000,000-byte chunks; for 2,500,000 bytes
            ' loop1 takes 1, 1000001 and 2000001, and the last chunk is 2,500,000 - 2,000,001 + 1
            ' = 500,000 bytes.
            If LOF(file) > 1000000 Then
                loop1 = -999999
                Application.DoEvents()
                Do
                    loop1 = loop1 + 1000000
                    If loop1 + 999999 > LOF(file) Then
                        Application.DoEvents()
                        Str = New String(Chr(0), LOF(file) - loop1 + 1)
                    Else
                        Application.DoEvents()
                        Str = New String(Chr(0), 1000000)
                    End If
                    FileGet(file, Str, loop1)
                    FilePut(FN, Str, FileListStart)
                    FileListStart = FileListStart + Len(Str)
                Loop While loop1 + 999999 <= LOF(file)
            Else
                Application.DoEvents()
                Str = New String(Chr(0), LOF(file))
                FileGet(file, Str, 1)
                FilePut(FN, Str, FileListStart)
                FileListStart = FileListStart + Len(Str)
                Application.DoEvents()
            End If
            FileClose(file)
            ' Points the header at the new table position, just past the copied bytes.
            FilePut(FN, FileListStart, 7)
            ' Writes the saved table back, then appends the new entry after it, so the order of
            ' entries stays the order of adding.
            FilePut(FN, FileList, FileListStart)
            FilePut(FN, StartFile, FileListStart + Len(FileList))
            FilePut(FN, LenFile, FileListStart + Len(FileList) + 4)
            FilePut(FN, NameADD, FileListStart + Len(FileList) + 8)
            FileClose(FN)
        Else
            Exit Function
        End If
        PAKAdd = True
        ' The stored name carries its NUL, which is stripped for display.
        lstAny.Items.Add(Left(NameADD, Len(NameADD) - 1))
        Exit Function
noadd:
        ' Closes whichever of the two files was taken before the error. FileClose(0) would close
        ' every open file, so an unset number is skipped.
        If FN <> 0 Then FileClose(FN)
        If file <> 0 Then FileClose(file)
        Exit Function
    End Function
    Public Function PAKExtract(ByRef PAKFile As String, ByRef FileToExtract As String, ByRef DestinationFile As String) As Boolean
        Dim FN As Integer, Dest As Integer
        On Error GoTo noext
        ' An existing destination is refused; FileExist reports a zero-length file as missing, so
        ' such a file passes this check.
        If Not FileExist(PAKFile) Or FileExist(DestinationFile) Then
            PAKExtract = False
            Exit Function
        End If
        If PAKValid(PAKFile) Then
            FN = FreeFile()
            FileOpen(FN, PAKFile, OpenMode.Binary)
            FileGet(FN, FileListStart, 7)
            If FileListStart = 0 Then PAKExtract = False : FileClose(FN) : Exit Function
            Dim ItemStart As Integer
            Dim ItemLen As Integer
            Dim Str As String
            Dim Temp As String
            Dim loop1 As Integer
            Do
                FileGet(FN, ItemStart, FileListStart)
                FileListStart = FileListStart + 4
                FileGet(FN, ItemLen, FileListStart)
                FileListStart = FileListStart + 4
                Str = New String(Chr(0), 255)
                FileGet(FN, Str, FileListStart)
                Str = Mid(Str, 1, InStr(1, Str, Chr(0)) - 1)
                FileListStart = FileListStart + Len(Str) + 1
                ' CLng keeps start plus length from overflowing Integer while checking that the
                ' entry lies inside the archive.
                If Str = "" Or ItemStart < 1 Or ItemLen < 1 OrElse CLng(ItemStart) + ItemLen - 1 > LOF(FN) Then
                    PAKExtract = False
                    FileClose(FN)
                    Exit Function
                End If
                ' Names match without regard to case; the first matching entry is extracted.
                If LCase(Str) = LCase(FileToExtract) Then
                    Application.DoEvents()
                    Dest = FreeFile()
                    FileOpen(Dest, DestinationFile, OpenMode.Binary)
                    ' Above 100,000 bytes the copy runs in 1,000,000-byte chunks. For 2,500,000
                    ' bytes loop1 takes 0, 1,000,000 and 2,000,000, and the last chunk is 500,000
                    ' bytes; for 150,000 bytes it makes one 150,000-byte pass.
                    If ItemLen > 100000 Then
                        loop1 = -1000000
                        Application.DoEvents()
                        Do
                            loop1 = loop1 + 1000000
                            If loop1 + 1000000 > ItemLen Then
                                Application.DoEvents()
                                Temp = New String(Chr(0), ItemLen - loop1)
                            Else
                                Application.DoEvents()
                                Temp = New String(Chr(0), 1000000)
                            End If
                            ' loop1 is an offset from the entry's start, so the source is read at
                            ' ItemStart + loop1 and written at loop1 + 1 in the destination.
                            FileGet(FN, Temp, loop1 + ItemStart)
                            FilePut(Dest, Temp, loop1 + 1)
                        Loop While loop1 + 999999 < ItemLen
                    Else
                        Temp = New String(Chr(0), ItemLen)
                        FileGet(FN, Temp, ItemStart)
                        FilePut(Dest, Temp, 1)
                    End If
                    FileClose(Dest)
                    FileClose(FN)
                    PAKExtract = True
                    Exit Function
                End If
            Loop Until FileListStart > LOF(FN)
            ' The table was read to the end without a matching name.
            FileClose(FN)
            PAKExtract = False
        Else
            PAKExtract = False
        End If
        Exit Function
noext:
        ' A destination that cannot be opened or written lands here: the files taken are closed,
        ' skipping an unset number as FileClose(0) would close every open file, and the caller
        ' sees False.
        If FN <> 0 Then FileClose(FN)
        If Dest <> 0 Then FileClose(Dest)
        PAKExtract = False
    End Function
    Public Function PAKCreate(ByRef FileName As String) As Boolean
        On Error GoTo nocre
        Header = "CDF1.0"
        FileListStart = 0
        ' An existing file is left untouched and the function returns False.
        If FileExist(FileName) Then
            Exit Function
        End If
        Dim FN As Integer = FreeFile()
        FileOpen(FN, FileName, OpenMode.Binary)
        FilePut(FN, Header, 1)
        ' Writes the table position 0 at byte 7, marking an archive with no entries.
        FilePut(FN, FileListStart, Len(Header) + 1)
        FileClose(FN)
        PAKFile = FileName
        PAKCreate = True
        Exit Function
nocre:
        If Err.Number <> 0 Then
            PAKCreate = False
            Exit Function
        End If
    End Function
    Private Function FileExist(ByRef FileName As String) As Boolean
        Dim FInfo As IO.FileInfo
        On Error GoTo noinfo1
        FInfo = New IO.FileInfo(FileName)
        If FInfo.Exists Then
            ' A nonzero length counts as True, so an empty file is reported as not existing.
            If FileLen(FileName) Then
                FileExist = True
            Else
                FileExist = False
            End If
        Else
            FileExist = False
        End If
        Exit Function
noinfo1:
        ' Errors 53 and 76 leave the result False.
        If Err.Number = 76 Or Err.Number = 53 Then FileExist = False
    End Function

End Class
