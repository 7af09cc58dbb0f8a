''' <summary>
''' Reads and writes a demo .DAT archive. From offset 0 it holds a table of 276-byte entry records,
''' ended by the record whose path is "@@@.@@@". A record is the path in ASCII padded with zero
''' bytes to 260, then four little-endian Int32: FilePointer, ReservedSize, IsUnknown2 and FileSize.
''' No member closes the stream it is given, since the form shares one stream between all actions.
''' </summary>
Module UODAT

    Private Const PathLength As Integer = 260

    ''' <summary>
    ''' A Class, so that the list item's Tag sees what Replace and Delete/Undelete change.
    ''' </summary>
    Public Class UODEMO_FILEHEADER
        Public FilePath As String
        ''' <summary>Absolute offset of the entry's data.</summary>
        Public FilePointer As Integer
        ''' <summary>Bytes reserved at FilePointer.</summary>
        Public ReservedSize As Integer
        ''' <summary>Shown as "Read-Only?", not enforced.</summary>
        Public IsUnknown2 As Integer
        ''' <summary>Bytes in use at FilePointer.</summary>
        Public FileSize As Integer
        ''' <summary>The record's own offset; it is not stored in the record.</summary>
        Public FilePosition As Integer
    End Class

    ''' <summary>
    ''' Reads the record at the stream's position and leaves the stream after it. A stream that ends
    ''' within the record throws an EndOfStreamException.
    ''' </summary>
    Public Function ReadHeader(stream As IO.Stream) As UODEMO_FILEHEADER
        Dim header As New UODEMO_FILEHEADER
        header.FilePosition = CInt(stream.Position)
        Dim reader As New IO.BinaryReader(stream)
        Dim path As Byte() = reader.ReadBytes(PathLength)
        If path.Length < PathLength Then Throw New IO.EndOfStreamException("The archive ends before its @@@.@@@ marker.")
        Dim length As Integer = Array.IndexOf(path, CByte(0))
        header.FilePath = Text.Encoding.ASCII.GetString(path, 0, If(length < 0, PathLength, length))
        header.FilePointer = reader.ReadInt32()
        header.ReservedSize = reader.ReadInt32()
        header.IsUnknown2 = reader.ReadInt32()
        header.FileSize = reader.ReadInt32()
        Return header
    End Function

    ''' <summary>
    ''' Returns the FileSize bytes at FilePointer.
    ''' </summary>
    Public Function ReadFile(stream As IO.Stream, header As UODEMO_FILEHEADER) As Byte()
        stream.Seek(header.FilePointer, IO.SeekOrigin.Begin)
        Dim data As Byte() = New IO.BinaryReader(stream).ReadBytes(header.FileSize)
        If data.Length < header.FileSize Then Throw New IO.EndOfStreamException("The archive ends within the data of " & header.FilePath & ".")
        Return data
    End Function

    ''' <summary>
    ''' Writes the contents of fileName as the entry's data: at FilePointer if it fits in
    ''' ReservedSize, else appended at the end of the stream, which then becomes the entry's
    ''' FilePointer and ReservedSize. The updated record is written back.
    ''' </summary>
    Public Sub WriteFile(stream As IO.Stream, header As UODEMO_FILEHEADER, fileName As String)
        Dim data As Byte() = IO.File.ReadAllBytes(fileName)
        If data.Length > header.ReservedSize Then
            header.FilePointer = CInt(stream.Length)
            header.ReservedSize = data.Length
        End If
        stream.Seek(header.FilePointer, IO.SeekOrigin.Begin)
        stream.Write(data, 0, data.Length)
        header.FileSize = data.Length
        WriteHeader(stream, header)
    End Sub

    ''' <summary>
    ''' Writes the record at FilePosition. It only writes, so a write-only stream serves.
    ''' </summary>
    Public Sub WriteHeader(stream As IO.Stream, header As UODEMO_FILEHEADER)
        Dim path(PathLength - 1) As Byte
        Text.Encoding.ASCII.GetBytes(header.FilePath, 0, header.FilePath.Length, path, 0)
        stream.Seek(header.FilePosition, IO.SeekOrigin.Begin)
        Dim writer As New IO.BinaryWriter(stream)
        writer.Write(path)
        writer.Write(header.FilePointer)
        writer.Write(header.ReservedSize)
        writer.Write(header.IsUnknown2)
        writer.Write(header.FileSize)
        writer.Flush()
    End Sub

End Module
