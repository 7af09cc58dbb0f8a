''' <summary>
''' Lets the user browse and edit a DAT archive whose entry headers are read one after another by
''' UODAT.ReadHeader until an entry named "@@@.@@@" ends the list. OpenFiles opens the file into the
''' shared Stream field and fills ListView1 with one row per header, keeping the header in each
''' row's Tag. Every other action reads that Tag back and passes it, with Stream, to UODAT.ReadFile,
''' WriteFile or WriteHeader. Buttons are enabled in stages: only the path controls while closed,
''' Close and Extract All after a successful open, and the single-item actions only while exactly
''' one row is selected. Closing, or a failed open, resets Stream to Nothing, which
''' Button_CreateEmpty_Click requires before it creates a new file.
''' </summary>
Public Class FormMain

    ''' <summary>
    ''' Prefers the path saved by the last OpenFiles call. Only when none is stored does it build a
    ''' default from the folder of the ExePath registry value plus UoDemo\UODEMO.DAT, and it uses
    ''' that default only if the file exists.
    ''' </summary>
    Private Sub FormMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim path As String = Nothing
        Try
            ' A failure reading the saved setting falls through to the registry lookup, just like
            ' an empty setting.
            path = GetSetting("UO Demo Archiver", "DAT", "Path", "").Trim()
        Catch ex As Exception
            path = ""
        End Try
        If path <> "" Then
            TextBox2.Text = path
        Else
            Try
                ' A missing value leaves path as Nothing, so the Combine call throws; the empty
                ' catch swallows that and leaves TextBox2 as it was.
                path = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Origin Worlds Online\Ultima Online\1.0", "ExePath", Nothing))
                path = IO.Path.GetDirectoryName(path)
                path = IO.Path.Combine(path, "UoDemo\UODEMO.DAT")
                If IO.File.Exists(path) Then TextBox2.Text = path
            Catch ex As Exception
                'Ignore
            End Try
        End If

        Button_ToggleDelete.Text = "Delete"
    End Sub

    ''' <summary>
    ''' The open archive shared by every handler, and Nothing whenever no archive is open.
    ''' Button_CreateEmpty_Click checks for Nothing, and the close paths restore it.
    ''' </summary>
    Dim Stream As IO.FileStream

    Private Sub Button_Open_Click(sender As Object, e As EventArgs) Handles Button_Open.Click
        Me.OpenFiles()
    End Sub

    ''' <summary>
    ''' Starts from the fully disabled state. On failure it re-enables only the path controls; on
    ''' success it enables Close and Extract All. The row-level buttons stay off until the selection
    ''' handler turns them on.
    ''' </summary>
    Public Sub OpenFiles()
        'Disable everything
        TextBox2.Enabled = False
        Button_SelectFile.Enabled = False
        Button_Open.Enabled = False
        Button_Close.Enabled = False
        Button_QuickView.Enabled = False
        Button_Extract.Enabled = False
        Button_ExtractAll.Enabled = False
        Button_Replace.Enabled = False
        Button_ToggleDelete.Enabled = False
        ListView1.SelectedItems.Clear()
        ListView1.Items.Clear()

        'Get the path
        Dim path As String = TextBox2.Text.Trim()
        Try
            ' The path is saved before the open is tried, so even a path that fails to open is
            ' offered again at the next start.
            SaveSetting("UO Demo Archiver", "DAT", "Path", path)
        Catch
            'Ignore
        End Try

        'try to open the file
        Try
            ' Opened read-write because Replace and Delete/Undelete write back into this same
            ' stream; FileShare.Read lets other programs read the file but not write it while it
            ' is open.
            Stream = New IO.FileStream(path, System.IO.FileMode.Open, System.IO.FileAccess.ReadWrite, System.IO.FileShare.Read, 280)
        Catch ex As Exception
            Stream = Nothing
            MsgBox(ex.Message)
            TextBox2.Enabled = True
            Button_SelectFile.Enabled = True
            Button_Open.Enabled = True
            Exit Sub
        End Try

        'Read the DAT file
        Try
            Dim header As UODAT.UODEMO_FILEHEADER
            ' Headers are read back to back from the stream's current position. There is no entry
            ' count, so the loop ends only at the "@@@.@@@" sentinel or when ReadHeader throws,
            ' which lands in the catch below and closes the file.
            Do
                header = UODAT.ReadHeader(Stream)
                ' The sentinel header ends the list and is not added as a row.
                If header.FilePath = "@@@.@@@" Then Exit Do
                Dim item As ListViewItem = ListView1.Items.Add(header.FilePath)
                item.SubItems.Add("0x" & header.FilePointer.ToString("X"))
                item.SubItems.Add("0x" & header.ReservedSize.ToString("X"))
                item.SubItems.Add(header.IsUnknown2.ToString("X"))
                item.SubItems.Add("0x" & header.FileSize.ToString("X"))
                item.SubItems.Add("0x" & header.FilePosition.ToString("X"))
                ' The header object itself is kept in the Tag, and later actions work from this
                ' Tag rather than from the displayed column text.
                item.Tag = header
            Loop
            Button_Close.Enabled = True
            Button_ExtractAll.Enabled = True
        Catch ex As Exception
            Try
                Stream.Close()
            Catch
            End Try
            Stream = Nothing
            MsgBox(ex.Message)
            TextBox2.Enabled = True
            Button_SelectFile.Enabled = True
            Button_Open.Enabled = True
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the start of OpenFiles, then closes Stream and leaves only the path controls
    ''' enabled, the same state as after a failed open.
    ''' </summary>
    Private Sub Button_Close_Click(sender As Object, e As EventArgs) Handles Button_Close.Click
        'Disable everything
        TextBox2.Enabled = False
        Button_SelectFile.Enabled = False
        Button_Open.Enabled = False
        Button_Close.Enabled = False
        Button_QuickView.Enabled = False
        Button_Extract.Enabled = False
        Button_ExtractAll.Enabled = False
        Button_Replace.Enabled = False
        Button_ToggleDelete.Enabled = False
        ListView1.SelectedItems.Clear()
        ListView1.Items.Clear()

        Try
            ' Close errors are ignored so the UI always returns to the closed state.
            Stream.Close()
        Catch
        End Try
        Stream = Nothing

        TextBox2.Enabled = True
        Button_SelectFile.Enabled = True
        Button_Open.Enabled = True
    End Sub

    Private Sub Button_SelectFile_Click(sender As System.Object, e As System.EventArgs) Handles Button_SelectFile.Click
        Try
            Dim dialog = New OpenFileDialog
            dialog.CheckFileExists = True
            dialog.DefaultExt = "DAT"
            dialog.Filter = "DAT files (*.DAT)|*.DAT|All Files (*.*)|*.*"
            dialog.FilterIndex = 0
            dialog.FileName = TextBox2.Text.Trim()
            If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBox2.Text = dialog.FileName
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The four row actions need exactly one selected row. The Delete/Undelete caption follows the
    ''' first path character, where "|" marks an entry as deleted. An empty path disables the toggle
    ''' because there is no character to flip.
    ''' </summary>
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        Button_QuickView.Enabled = (ListView1.SelectedItems.Count = 1)
        Button_Extract.Enabled = (ListView1.SelectedItems.Count = 1)
        Button_Replace.Enabled = (ListView1.SelectedItems.Count = 1)
        Button_ToggleDelete.Enabled = (ListView1.SelectedItems.Count = 1)
        If ListView1.SelectedItems.Count = 1 Then
            Dim header = DirectCast(ListView1.SelectedItems(0).Tag, UODAT.UODEMO_FILEHEADER)
            If header.FilePath.Length > 0 Then
                If header.FilePath.Chars(0) = "|" Then
                    Button_ToggleDelete.Text = "Undelete"
                Else
                    Button_ToggleDelete.Text = "Delete"
                End If
            Else
                Button_ToggleDelete.Text = "Delete"
                Button_ToggleDelete.Enabled = False
            End If

        Else
            Button_ToggleDelete.Text = "Delete"
        End If
    End Sub

    Private Sub Button_QuickView_Click(sender As System.Object, e As System.EventArgs) Handles Button_QuickView.Click
        Dim path As String
        Dim header As UODAT.UODEMO_FILEHEADER

        Try
            ' Any failure getting a temp file name or the selected header quietly cancels the
            ' action.
            path = My.Computer.FileSystem.GetTempFileName()
            header = DirectCast(ListView1.SelectedItems(0).Tag, UODAT.UODEMO_FILEHEADER)
        Catch
            Exit Sub
        End Try

        Dim filedata As Byte()
        Dim fs As IO.FileStream = Nothing
        Dim bw As IO.BinaryWriter
        Try
            filedata = UODAT.ReadFile(Stream, header)
            fs = New IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
            bw = New IO.BinaryWriter(fs)
            If Not filedata Is Nothing Then bw.Write(filedata, 0, filedata.Length)
            ' The file is closed before Notepad starts so that all bytes are flushed to disk
            ' first.
            fs.Close()
            Shell("notepad.exe """ & path & """", AppWinStyle.NormalFocus)
        Catch ex As Exception
            If Not fs Is Nothing Then fs.Close()
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Suggests a save name from the entry path, dropping a trailing ".q" first. For
    ''' "data/map.mul.q" the suggested name is "map.mul" and the filter extension is "mul".
    ''' </summary>
    Private Sub Button_Extract_Click(sender As System.Object, e As System.EventArgs) Handles Button_Extract.Click
        Dim header As UODAT.UODEMO_FILEHEADER

        Try
            header = DirectCast(ListView1.SelectedItems(0).Tag, UODAT.UODEMO_FILEHEADER)
        Catch
            Exit Sub
        End Try

        Try
            Dim path As String = header.FilePath
            ' Right plus ToLowerInvariant makes the check case-insensitive, so ".Q" is stripped
            ' too.
            If Microsoft.VisualBasic.Right(path, 2).ToLowerInvariant() = ".q" Then path = path.Substring(0, path.Length - 2)
            Dim ext As String = IO.Path.GetExtension(path)
            ' GetExtension includes the leading dot, which is removed so ext can follow "*." in
            ' the filter. A path with no extension gives an empty ext.
            If Microsoft.VisualBasic.Left(ext, 1) = "." Then ext = ext.Substring(1, ext.Length - 1)

            Dim dialog As New SaveFileDialog
            dialog.CheckPathExists = True
            dialog.DefaultExt = ext
            dialog.Filter = "*." & ext & " Files (*." & ext & ")|*." & ext & "|All Files (*.*)|*.*"
            dialog.FilterIndex = 0
            dialog.FileName = IO.Path.GetFileName(path)
            dialog.OverwritePrompt = True
            If dialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            path = dialog.FileName

            ' The entry is read only after the dialog is accepted, so cancelling never touches the
            ' archive. A Nothing result still produces an empty output file.
            Dim filedata As Byte() = UODAT.ReadFile(Stream, header)
            Using fs As New IO.FileStream(path, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                Dim bw As New IO.BinaryWriter(fs)
                If Not filedata Is Nothing Then bw.Write(filedata, 0, filedata.Length)
            End Using
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the selected entry's data with a file chosen on disk through UODAT.WriteFile, then
    ''' marks the row. The name is made bold, black on success or red on failure, and any pointer,
    ''' reserved-size or size column whose text changed is colored orange or dark orange.
    ''' </summary>
    Private Sub Button_Replace_Click(sender As System.Object, e As System.EventArgs) Handles Button_Replace.Click
        'Grab header
        Dim header As UODAT.UODEMO_FILEHEADER
        Dim item As ListViewItem
        Try
            item = ListView1.SelectedItems(0)
            header = DirectCast(item.Tag, UODAT.UODEMO_FILEHEADER)
            ' Needed so the per-subitem colors set below are shown instead of the row's own style.
            item.UseItemStyleForSubItems = False
        Catch
            Exit Sub
        End Try

        'Do all the work..
        Dim result_maincolor As Drawing.Color = Drawing.Color.Black
        Try
            Dim path As String = header.FilePath
            If Microsoft.VisualBasic.Right(path, 2).ToLowerInvariant() = ".q" Then path = path.Substring(0, path.Length - 2)
            Dim ext As String = IO.Path.GetExtension(path)
            If Microsoft.VisualBasic.Left(ext, 1) = "." Then ext = ext.Substring(1, ext.Length - 1)

            Dim dialog As New OpenFileDialog
            dialog.CheckFileExists = True
            dialog.DefaultExt = Nothing
            ' The filter accepts both the plain extension and the same name with ".Q"; for ext
            ' "mul" the first filter choice is "*.mul;*.mul.Q".
            dialog.Filter = "*." & ext & ".Q Files (*." & ext & ".Q)|*." & ext & ";*." & ext & ".Q|All Files (*.*)|*.*"
            dialog.FilterIndex = 0
            dialog.FileName = Nothing
            If dialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            UODAT.WriteFile(Stream, header, dialog.FileName)
            MsgBox("Success!" & ControlChars.NewLine & ControlChars.NewLine &
                   "The file """ & header.FilePath & """ has been replaced with the contents of """ & dialog.FileName & """.")
        Catch ex As Exception
            MsgBox("Error!" & ControlChars.NewLine & ControlChars.NewLine & ex.Message)
            ' Red is kept for the name, while the column refresh below still runs.
            result_maincolor = Drawing.Color.Red
        End Try

        'Update the listview item

        'Display updated information on screen
        Try
            ' The item is fetched again from the current selection; if nothing is selected, the
            ' catch skips the refresh.
            item = ListView1.SelectedItems(0)

            'Main item
            item.SubItems(0).ForeColor = result_maincolor
            ' Bold marks the row as touched by Replace, whatever the outcome.
            item.SubItems(0).Font = New Font(item.SubItems(0).Font, Drawing.FontStyle.Bold)

            Dim text As String
            'SubItem 1
            text = "0x" & header.FilePointer.ToString("X")
            If Not item.SubItems(1).Text = text Then
                item.SubItems(1).Text = text
                item.SubItems(1).ForeColor = Drawing.Color.Orange
            Else
                ' Resetting to black clears an orange mark left by an earlier replace of the same
                ' row.
                item.SubItems(1).ForeColor = Drawing.Color.Black
            End If

            'SubItem 2
            text = "0x" & header.ReservedSize.ToString("X")
            If Not item.SubItems(2).Text = text Then
                item.SubItems(2).Text = text
                item.SubItems(2).ForeColor = Drawing.Color.Orange
            Else
                item.SubItems(2).ForeColor = Drawing.Color.Black
            End If

            'SubItem 4
            text = "0x" & header.FileSize.ToString("X")
            If Not item.SubItems(4).Text = text Then
                item.SubItems(4).Text = text
                item.SubItems(4).ForeColor = Drawing.Color.DarkOrange
            Else
                item.SubItems(4).ForeColor = Drawing.Color.Black
            End If
        Catch
            'Ignore
        End Try
    End Sub

    ''' <summary>
    ''' Flips the first path character between "." (live) and "|" (deleted) and writes only the
    ''' header back. Any other first character is refused, so other paths are never rewritten.
    ''' </summary>
    Private Sub Button_ToggleDelete_Click(sender As System.Object, e As System.EventArgs) Handles Button_ToggleDelete.Click
        'Grab header
        Dim header As UODAT.UODEMO_FILEHEADER
        Dim item As ListViewItem = Nothing
        Try
            item = ListView1.SelectedItems(0)
            header = DirectCast(item.Tag, UODAT.UODEMO_FILEHEADER)
        Catch
            Exit Sub
        End Try

        'Detect
        If header.FilePath.Length = 0 Then
            Exit Sub
        ElseIf header.FilePath.Chars(0) = "|" Then
            'UNDELETE
            Mid(header.FilePath, 1, 1) = "."
            ' The caption is flipped before the write; if the write fails, the catch recomputes it
            ' from the selection.
            Button_ToggleDelete.Text = "Delete"

        ElseIf header.FilePath.Chars(0) = "." Then
            'DELETE
            Mid(header.FilePath, 1, 1) = "|"
            Button_ToggleDelete.Text = "Undelete"
        Else
            MsgBox("The first character in the path is not as expected!", MsgBoxStyle.Information)
            Exit Sub
        End If

        'Commit

        Try
            ' Only the header is written here and the entry's data bytes are not touched, so an
            ' undelete only has to restore the first character.
            UODAT.WriteHeader(Stream, header)
        Catch ex As Exception
            MsgBox("Error!" & ControlChars.NewLine & ControlChars.NewLine & ex.Message)
            ' The list item still shows the stored path: take it back and reset the button.
            header.FilePath = item.Text
            ListView1_SelectedIndexChanged(sender, e)
            Exit Sub
        End Try

        'Display updated info
        item.UseItemStyleForSubItems = False
        item.Text = header.FilePath
        ' Orange marks a row whose deleted state was changed since the archive was opened.
        item.ForeColor = Drawing.Color.Orange
    End Sub

    ''' <summary>
    ''' Creates or truncates the file named in TextBox2, optionally writing only the "@@@.@@@"
    ''' marker that OpenFiles stops at. Stream is borrowed for this and closed again whether or not
    ''' creation succeeded.
    ''' </summary>
    Private Sub Button_CreateEmpty_Click(sender As System.Object, e As System.EventArgs) Handles Button_CreateEmpty.Click
        If Not Stream Is Nothing Then
            MsgBox("You must close the file first!")
            Exit Sub
        End If

        Dim path As String = TextBox2.Text.Trim()
        Try
            ' FileMode.Create replaces any existing file at the path without asking.
            Stream = New IO.FileStream(path, System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.Read, 280)
            If MsgBox("The file has been created!" & ControlChars.NewLine &
                      "Do you want to add an @@@.@@@ marker?",
                      MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Nothing) = MsgBoxResult.Yes Then
                ' Every other header field keeps its default; only the path is set.
                Dim header As New UODAT.UODEMO_FILEHEADER
                header.FilePath = "@@@.@@@"
                UODAT.WriteHeader(Stream, header)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Try
            Stream.Close()
        Catch
        End Try
        Stream = Nothing
    End Sub

    Private Sub Button_ExtractAll_Click(sender As System.Object, e As System.EventArgs) Handles Button_ExtractAll.Click
        'Browse A Dir
        Dim dialog As FolderBrowserDialog = New FolderBrowserDialog()
        dialog.Description = "Select the target directory"
        dialog.ShowNewFolderButton = True
        If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' ok starts True because DoExtract can only clear it, so it stays True only if no error
        ' was reported.
        Dim ok As Boolean = True

        DoExtract(dialog.SelectedPath, ok)

        If ok Then MsgBox("Done!", MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' This only sets allok to False, never to True, so the caller must start it at True. Deleted
    ''' entries, whose path starts with "|", and entries with an empty path are skipped.
    ''' </summary>
    Public Sub DoExtract(path As String, ByRef allok As Boolean)
        ' Each path is split on "/" and rebuilt under the target one node at a time. "." and
        ' ".rundir" nodes are dropped, as is a leading "..", and every other node is appended and
        ' checked with IsInsideFolder before any directory is created for it. For
        ' "./.rundir/art/a.mul" under C:\out the result is C:\out\art\a.mul, and C:\out\art is
        ' created first.
        For Each item As ListViewItem In ListView1.Items
            'Grab header
            Dim header As UODAT.UODEMO_FILEHEADER
            Try
                header = DirectCast(item.Tag, UODAT.UODEMO_FILEHEADER)
            Catch
                ' If the Tag cannot be cast, the loop ends and the remaining rows are not
                ' extracted.
                Exit For
            End Try

            Dim filesystempath = path
            Dim inside As Boolean = True

            If header.FilePath.Length > 0 AndAlso Not header.FilePath.Chars(0) = "|" Then
                Dim nodes As String() = header.FilePath.Split("/"c)
                For i As Integer = nodes.GetLowerBound(0) To nodes.GetUpperBound(0)
                    Dim node As String = nodes(i)
                    If node = "." Then
                        Continue For
                    ElseIf node = ".." Then
                        ' A ".." after the first node is appended without a check here; the next
                        ' named node, or the final check below, catches any climb above the
                        ' target.
                        If i > 0 Then filesystempath = IO.Path.Combine(filesystempath, node)
                        Continue For
                    ElseIf node.ToLowerInvariant() = ".rundir" Then
                        Continue For
                    Else
                        filesystempath = IO.Path.Combine(filesystempath, node)
                        If Not IsInsideFolder(path, filesystempath) Then
                            inside = False
                            Exit For
                        End If
                        ' Directories are created only for intermediate nodes, because the last
                        ' node is the file name.
                        If i < nodes.GetUpperBound(0) Then
                            If Not IO.Directory.Exists(filesystempath) Then
                                Try
                                    IO.Directory.CreateDirectory(filesystempath)
                                Catch ex As Exception
                                    MsgBox("Unable to create required subdirectory: " & filesystempath & ControlChars.NewLine & "Reason:" & ex.Message, MsgBoxStyle.Critical)
                                    allok = False
                                    ' This Exit For leaves only the node loop, not the loop over
                                    ' entries.
                                    Exit For
                                End Try
                            End If
                        End If
                    End If
                Next

                ' Checked again after the loop because a trailing ".." is not followed by a named
                ' node that would catch it.
                If Not inside OrElse Not IsInsideFolder(path, filesystempath) Then
                    MsgBox("The entry path leads outside the target directory: " & header.FilePath, MsgBoxStyle.Critical)
                    allok = False
                    Continue For
                End If

                ' Read before the output file is opened; a Nothing result still creates an empty
                ' file.
                Dim filedata As Byte() = UODAT.ReadFile(Stream, header)
                Try
                    Using fs As New IO.FileStream(filesystempath, IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.Read)
                        Dim bw As New IO.BinaryWriter(fs)
                        If Not filedata Is Nothing Then bw.Write(filedata, 0, filedata.Length)
                    End Using
                Catch ex As Exception
                    MsgBox("Unable to create file: " & filesystempath & ControlChars.NewLine & "Reason:" & ex.Message, MsgBoxStyle.Critical)
                    allok = False
                    ' A write failure stops all remaining entries, unlike a path outside the
                    ' target, which skips only this entry.
                    Exit For
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resolves both paths with GetFullPath so ".." segments are collapsed, then requires the
    ''' candidate to start with the root plus a separator. The separator stops C:\out2 from matching
    ''' the root C:\out. An empty base means the current directory, any path error counts as
    ''' outside, and the comparison ignores case.
    ''' </summary>
    Private Shared Function IsInsideFolder(baseFolder As String, candidate As String) As Boolean
        Try
            Dim root As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
            If Not root.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then root &= IO.Path.DirectorySeparatorChar
            Return IO.Path.GetFullPath(candidate).StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

End Class
