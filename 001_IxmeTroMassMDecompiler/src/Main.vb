Imports IxmeTro.UOdemoSDK

Module Main

    ' args: [<src path> <dst path> [language]
    <STAThread()> _
    Public Function Main(ByVal cmdArgs() As String) As Integer
        Dim srcPath As String = Nothing
        Dim dstPath As String = Nothing
        ' Used when no third argument is given.
        Dim scriptSpec As Decompiler.TargetLanguage = Decompiler.TargetLanguage.CSharpScript

        If cmdArgs.Length > 0 Then
            If cmdArgs.Length < 2 Or cmdArgs.Length > 3 Then
                MessageBox.Show("Usage: ""Mass M Decompiler"" [<input path> <output path> [script spec]]")
                Return 1
            End If
            Dim parsesOK As Boolean = True
            If cmdArgs.Length = 3 Then
                Try
                    ' Parsing ignores case, so "csharpscript" selects CSharpScript; a bad name
                    ' only clears parsesOK, so all problems are reported in one message.
                    scriptSpec = CType([Enum].Parse(GetType(Decompiler.TargetLanguage), cmdArgs(2), True), Decompiler.TargetLanguage)
                Catch ex As ArgumentException
                    parsesOK = False
                End Try
            End If

            srcPath = cmdArgs(0)
            dstPath = cmdArgs(1)

            ' Only the destination's parent folder must exist; the destination itself may be new.
            If Not IO.Directory.Exists(srcPath) Or _
               Not IO.Directory.Exists(IO.Path.GetDirectoryName(dstPath)) Or _
               Not parsesOK Then
                Dim msgText As String = "Usage: ""Mass M Decompiler"" [<input path> <output path> [script spec]]"
                If Not IO.Directory.Exists(srcPath) Then
                    msgText &= vbCrLf & vbTab & "Source folder does not exist."
                End If
                If Not IO.Directory.Exists(IO.Path.GetDirectoryName(dstPath)) Then
                    msgText &= vbCrLf & vbTab & "Destination folder does not exist."
                End If
                If Not parsesOK Then
                    msgText &= vbCrLf & "  " & cmdArgs(2) & " is not a valid script specification."
                    msgText &= vbCrLf & "  Choose from the following script specifications:"
                    msgText &= vbCrLf & "    "
                    ' Every enum name is listed as a valid choice.
                    For Each scriptEnumValue In [Enum].GetValues(GetType(Decompiler.TargetLanguage))
                        msgText &= scriptEnumValue.ToString & " "
                    Next
                End If
                MessageBox.Show(msgText)
                Return 1
            End If
        End If

        Dim frmMain As FormMain
        Dim errorCode As Integer = 0

        ' With no arguments both paths stay Nothing, so the plain interactive form is opened.
        If srcPath <> Nothing And _
           dstPath <> Nothing Then
            frmMain = New FormMain(srcPath)
            frmMain.Show()
            frmMain.Enabled = False ' just show something to the user

            Dim decompThread As Threading.Thread = frmMain.DoScanAndDecompileAll(srcPath, scriptSpec, True)

            ' DoEvents lets the disabled form repaint and be closed, and Sleep(1) stops the loop
            ' from spinning a core.
            While decompThread.IsAlive And frmMain.Visible
                ' wait until done
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            End While

            ' A hidden form means the user closed it during the scan, so nothing is dumped and the
            ' exit code reports the failure.
            If frmMain.Visible Then
                frmMain.DoDump(dstPath, frmMain.GetExtensionForLanguage(scriptSpec), False)


                frmMain.Enabled = True
                frmMain.Close()
            Else
                errorCode = 1
            End If
        Else
            frmMain = New FormMain
            frmMain.Show()

        End If

        ' Pumps messages until the form is hidden: straight away after the batch Close, or when
        ' the user closes the interactive form.
        While frmMain.Visible
            Application.DoEvents()
            Threading.Thread.Sleep(1)
        End While

        Return errorCode
    End Function

End Module
