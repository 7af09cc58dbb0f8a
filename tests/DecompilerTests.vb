Imports IxmeTro.Mass_M_Decompiler
Imports IxmeTro.UOdemoSDK

Public Class DecompilerTests

    <Fact>
    Public Sub DecompilesEveryMScriptAndDumpsItAtItsRelativePath()
        Dim root As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Dim source As String = IO.Path.Combine(root, "source")
        IO.Directory.CreateDirectory(IO.Path.Combine(source, "sub"))
        IO.File.WriteAllBytes(IO.Path.Combine(source, "a.m"), New Byte() {1, 2})
        IO.File.WriteAllBytes(IO.Path.Combine(source, "sub", "b.m"), New Byte() {3})
        IO.File.WriteAllText(IO.Path.Combine(source, "notes.txt"), "not a script")
        Dim target As String = IO.Path.Combine(root, "out")

        Using form As New FormMain(source)
            ' Showing the form gives it a window handle, which the scan thread's Invoke calls
            ' need.
            form.Show()
            Dim scan As Threading.Thread = form.DoScanAndDecompileAll(source, Decompiler.TargetLanguage.CSharpScript, True)
            ' Items arrive through Invoke, so this thread pumps messages until the scan ends; a
            ' plain Join would leave those calls waiting.
            While scan.IsAlive
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            End While
            ' showDone is False so that no message box halts the test.
            form.DoDump(target, form.GetExtensionForLanguage(Decompiler.TargetLanguage.CSharpScript), False)
        End Using

        ' a.m is expected as a.cs at the same relative path.
        Assert.Equal(Decompiler.Decompile(New Byte() {1, 2}, Decompiler.TargetLanguage.CSharpScript), IO.File.ReadAllText(IO.Path.Combine(target, "a.cs")))
        Assert.Equal(Decompiler.Decompile(New Byte() {3}, Decompiler.TargetLanguage.CSharpScript), IO.File.ReadAllText(IO.Path.Combine(target, "sub", "b.cs")))
        Assert.Equal(2, IO.Directory.GetFiles(target, "*", IO.SearchOption.AllDirectories).Length)
    End Sub

End Class
