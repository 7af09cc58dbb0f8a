Imports UO_Demo_Archiver

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test builds its archive through UODAT itself, so the layout checked here is the 276-byte
''' record table and not an existing file.
''' </summary>
Public Class ArchiverTests

    ''' <summary>
    ''' A random name under the temporary folder gives each test an empty folder of its own, so
    ''' files from other runs are never counted.
    ''' </summary>
    Private Shared Function NewTempFolder() As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(folder)
        Return folder
    End Function

    ' Writes a record at position whose data, if any, stands at pointer.
    Private Shared Function AddEntry(stream As IO.Stream, position As Integer, path As String, pointer As Integer, data As Byte()) As UODAT.UODEMO_FILEHEADER
        Dim header As New UODAT.UODEMO_FILEHEADER With {.FilePath = path, .FilePosition = position,
            .FilePointer = pointer, .ReservedSize = data.Length, .FileSize = data.Length}
        ' The data is written before the record, so for an empty entry with pointer 0 the
        ' zero-length write leaves the record at 0 intact.
        stream.Seek(pointer, IO.SeekOrigin.Begin)
        stream.Write(data, 0, data.Length)
        UODAT.WriteHeader(stream, header)
        Return header
    End Function

    <Fact>
    Public Sub OpenListsEntriesAndExtractAllWritesTheLiveOnes()
        Dim archive As String = IO.Path.Combine(NewTempFolder(), "UODEMO.DAT")
        Using stream As New IO.FileStream(archive, IO.FileMode.Create)
            ' The four records fill offsets 0 to 1104, and the data of the first two lies beyond
            ' them at 1200 and 1205.
            AddEntry(stream, 0, "./data/x.txt", 1200, Text.Encoding.ASCII.GetBytes("hello"))
            AddEntry(stream, 276, "|/gone.txt", 1205, Text.Encoding.ASCII.GetBytes("gone"))
            AddEntry(stream, 552, "", 0, New Byte() {})
            AddEntry(stream, 828, "@@@.@@@", 0, New Byte() {})
        End Using

        Using form As New FormMain()
            form.Controls("TextBox2").Text = archive
            form.OpenFiles()
            Dim items = CType(form.Controls("ListView1"), ListView).Items
            ' The empty-path record at 552 is listed but the @@@.@@@ marker at 828 is not, so the
            ' list is expected to stop at the marker.
            Assert.Equal({"./data/x.txt", "|/gone.txt", ""}, items.Cast(Of ListViewItem).Select(Function(item) item.Text))
            ' Pointer 1205 is expected as 0x4B5, both sizes as 0x4 and the record position 276 as
            ' 0x114, while IsUnknown2 shows as plain 0.
            Assert.Equal({"|/gone.txt", "0x4B5", "0x4", "0", "0x4", "0x114"}, items(1).SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(subItem) subItem.Text))

            Dim target As String = NewTempFolder()
            Dim ok As Boolean = True
            form.DoExtract(target, ok)
            Assert.True(ok)
            Assert.Equal("hello", IO.File.ReadAllText(IO.Path.Combine(target, "data", "x.txt")))
            ' Only data/x.txt is expected on disk, so neither the "|" entry nor the empty-path
            ' entry may yield a file.
            Assert.Equal({IO.Path.Combine(target, "data", "x.txt")}, IO.Directory.GetFiles(target, "*", IO.SearchOption.AllDirectories))
        End Using
    End Sub

    <Fact>
    Public Sub WriteFileReplacesInPlaceWhenItFitsElseAppends()
        Dim folder As String = NewTempFolder()
        Dim small As String = IO.Path.Combine(folder, "small.txt")
        Dim large As String = IO.Path.Combine(folder, "large.txt")
        IO.File.WriteAllText(small, "abc")
        IO.File.WriteAllText(large, "0123456789")
        Using stream As New IO.FileStream(IO.Path.Combine(folder, "UODEMO.DAT"), IO.FileMode.Create)
            Dim header As UODAT.UODEMO_FILEHEADER = AddEntry(stream, 0, "./a.txt", 276, Text.Encoding.ASCII.GetBytes("12345"))

            ' Three bytes fit in the five reserved, so the pointer and ReservedSize stay and only
            ' FileSize drops to 3.
            UODAT.WriteFile(stream, header, small)
            Assert.Equal({276, 5, 3}, {header.FilePointer, header.ReservedSize, header.FileSize})
            Assert.Equal("abc", Text.Encoding.ASCII.GetString(UODAT.ReadFile(stream, header)))

            ' Ten bytes exceed the five reserved, so the data is appended at the stream length
            ' 281, which becomes the pointer.
            UODAT.WriteFile(stream, header, large)
            Assert.Equal({281, 10, 10}, {header.FilePointer, header.ReservedSize, header.FileSize})
            Assert.Equal("0123456789", Text.Encoding.ASCII.GetString(UODAT.ReadFile(stream, header)))

            ' Rereading the record at 0 shows WriteFile wrote the new values back and did not only
            ' change the object.
            stream.Seek(0, IO.SeekOrigin.Begin)
            Dim stored As UODAT.UODEMO_FILEHEADER = UODAT.ReadHeader(stream)
            Assert.Equal({281, 10, 10}, {stored.FilePointer, stored.ReservedSize, stored.FileSize})
        End Using
    End Sub

    <Fact>
    Public Sub WriteHeaderOnAWriteOnlyStreamIsReadBackOnReopenAndATruncatedTableThrows()
        Dim archive As String = IO.Path.Combine(NewTempFolder(), "UODEMO.DAT")
        Using stream As New IO.FileStream(archive, IO.FileMode.Create, IO.FileAccess.Write)
            Dim header As New UODAT.UODEMO_FILEHEADER With {.FilePath = "./a.txt", .IsUnknown2 = 1}
            ' Mid replaces the first character in place, giving "|/a.txt".
            Mid(header.FilePath, 1, 1) = "|"
            UODAT.WriteHeader(stream, header)
            UODAT.WriteHeader(stream, New UODAT.UODEMO_FILEHEADER With {.FilePath = "@@@.@@@", .FilePosition = 276})
        End Using

        Using stream As New IO.FileStream(archive, IO.FileMode.Open, IO.FileAccess.Read)
            Dim header As UODAT.UODEMO_FILEHEADER = UODAT.ReadHeader(stream)
            Assert.Equal("|/a.txt", header.FilePath)
            Assert.Equal(1, header.IsUnknown2)
            Assert.Equal("@@@.@@@", UODAT.ReadHeader(stream).FilePath)
            ' FilePosition comes from the stream position, not from the record's bytes.
            Assert.Equal(276, UODAT.ReadHeader(New IO.MemoryStream(New Byte(551) {}) With {.Position = 276}).FilePosition)
            ' Two reads have left the stream at its end, 552, so a third finds no record and
            ' throws.
            Assert.Throws(Of IO.EndOfStreamException)(Function() UODAT.ReadHeader(stream))
        End Using
    End Sub

End Class
