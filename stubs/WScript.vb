''' <summary>
''' Stand-in for the Windows Script Host (WScript.exe), which these machines lack. It runs no
''' VBScript. Like the real host it takes the script's path as its first argument and the script's
''' arguments after it; it prints the arguments it was handed, one a line, then the script as the
''' host would read it, decoded from code page 932 (Shift_JIS on Windows), and exits 0.
''' </summary>
Friend Class WScript

	Shared Sub Main(ByVal CmdArgs() As String)

		Dim A As String

		For Each A In CmdArgs
			Console.WriteLine(A)
		Next

		Console.Write(File.ReadAllText(CmdArgs(0), Encoding.GetEncoding(932)))

	End Sub

End Class
