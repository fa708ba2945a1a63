''' <summary>
''' Runs App.exe under mono as the README starts it, with the Windows Script Host stand-in from
''' stubs/ installed at /Windows/System32/WScript.exe.
''' </summary>
Public Class LauncherTest

	<Fact()> _
	Public Sub WritesTheScriptHandsItOnAndRemovesIt()

		Dim AppPath As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../src/bin/Release/net48/App.exe"))
		Dim TmpDir As String = Directory.CreateTempSubdirectory().FullName & "/"
		Dim PSInfo As New ProcessStartInfo("mono")
		Dim Proc As Process
		Dim Output As String

		File.WriteAllText(TmpDir & "Temp.vbs", "' left over from an earlier run")

		PSInfo.ArgumentList.Add(AppPath)
		PSInfo.ArgumentList.Add("one")
		PSInfo.ArgumentList.Add("two three")
		PSInfo.Environment("TMPDIR") = TmpDir
		PSInfo.Environment("MONO_IOMAP") = "all"
		PSInfo.Environment("LANG") = "C.UTF-8"
		PSInfo.RedirectStandardOutput = True
		PSInfo.StandardOutputEncoding = Encoding.UTF8

		Proc = Process.Start(PSInfo)
		Output = Proc.StandardOutput.ReadToEnd()
		Proc.WaitForExit()

		Assert.Equal(0, Proc.ExitCode)
		' The script path comes first; the launcher joins its arguments unquoted.
		Assert.Equal({TmpDir & "Temp.vbs", "one", "two", "three"}, Output.Split(vbLf).Take(4))
		Assert.Contains("'日刊コンピ指数 取り込み(当日版)", Output)
		Assert.Contains("exeFolderName = """ & Path.GetDirectoryName(AppPath) & """", Output)
		Assert.DoesNotContain("left over", Output)
		Assert.False(File.Exists(TmpDir & "Temp.vbs"))

	End Sub

End Class
