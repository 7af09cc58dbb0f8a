Imports IxmeTro.UOdemoSDK

Public Class FormMain

    Public Sub New()
        InitializeComponent()
        For Each language As Decompiler.TargetLanguage In [Enum].GetValues(GetType(Decompiler.TargetLanguage))
            ComboBox_Language.Items.Add(language)
        Next
        ComboBox_Language.SelectedIndex = 0
    End Sub

    Public Sub New(srcPath As String)
        Me.New()
        TextBox_SourceFolder.Text = srcPath
    End Sub

    Private Sub Button_DecompileAll_Click(sender As Object, e As EventArgs) Handles Button_DecompileAll.Click
        Dim path As String = TextBox_SourceFolder.Text.Trim()
        If Not IO.Directory.Exists(path) Then
            MsgBox("Source folder does not exist.")
            Exit Sub
        End If
        DoScanAndDecompileAll(path, CType(ComboBox_Language.SelectedItem, Decompiler.TargetLanguage), True)
    End Sub

    ''' <summary>
    ''' Clears the list and returns the started thread that decompiles every *.m file under path.
    ''' Each script is listed by its path relative to path, with the decompiled text in its Tag. The
    ''' items are added through Invoke, so the caller's thread must pump messages while it waits.
    ''' </summary>
    Public Function DoScanAndDecompileAll(path As String, language As Decompiler.TargetLanguage, includeSubfolders As Boolean) As Threading.Thread
        ListView1.Items.Clear()
        Dim searchOption As IO.SearchOption = If(includeSubfolders, IO.SearchOption.AllDirectories, IO.SearchOption.TopDirectoryOnly)
        Dim scan As New Threading.Thread(
            Sub()
                For Each file As String In IO.Directory.GetFiles(path, "*.m", searchOption)
                    Dim relativePath As String = file.Substring(path.Length).TrimStart(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
                    Dim script As String = Decompiler.Decompile(IO.File.ReadAllBytes(file), language)
                    Try
                        Invoke(Sub() ListView1.Items.Add(relativePath).Tag = script)
                    Catch ex As InvalidOperationException
                        ' The window was closed during the scan, so no list is left to fill.
                        Exit For
                    End Try
                Next
            End Sub)
        scan.IsBackground = True
        scan.Start()
        Return scan
    End Function

    Private Sub Button_Dump_Click(sender As Object, e As EventArgs) Handles Button_Dump.Click
        Dim dialog As New FolderBrowserDialog()
        dialog.Description = "Select the target directory"
        dialog.ShowNewFolderButton = True
        If dialog.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then Exit Sub

        Try
            DoDump(dialog.SelectedPath, GetExtensionForLanguage(CType(ComboBox_Language.SelectedItem, Decompiler.TargetLanguage)), True)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each listed script to its relative path under path, with its extension replaced by
    ''' extension. path and the subfolders are created as needed.
    ''' </summary>
    Public Sub DoDump(path As String, extension As String, showDone As Boolean)
        IO.Directory.CreateDirectory(path)
        For Each item As ListViewItem In ListView1.Items
            Dim target As String = IO.Path.ChangeExtension(IO.Path.Combine(path, item.Text), extension)
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.WriteAllText(target, CStr(item.Tag))
        Next
        If showDone Then MsgBox("Done!", MsgBoxStyle.Information)
    End Sub

    Public Function GetExtensionForLanguage(language As Decompiler.TargetLanguage) As String
        Select Case language
            Case Decompiler.TargetLanguage.CSharpScript
                Return ".cs"
            Case Else
                Throw New ArgumentOutOfRangeException(NameOf(language))
        End Select
    End Function

End Class
