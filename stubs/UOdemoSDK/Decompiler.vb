' Stand-in for the UOdemoSDK library's decompiler, which cannot be had here. It does not
' decompile: Decompile returns a C# script that holds the compiled bytes as a byte array literal.
Public Class Decompiler

    Public Enum TargetLanguage
        CSharpScript
    End Enum

    Public Shared Function Decompile(data As Byte(), language As TargetLanguage) As String
        Dim script As New Text.StringBuilder()
        script.AppendLine("// This stand-in did not decompile the script: these are its compiled bytes.")
        script.Append("byte[] data = new byte[] { ")
        script.Append(String.Join(", ", data.Select(Function(value) "0x" & value.ToString("X2"))))
        script.AppendLine(" };")
        Return script.ToString()
    End Function

End Class
