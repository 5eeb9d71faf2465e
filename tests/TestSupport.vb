''' <summary>
''' Runs the built program as its users start it, in a folder of the test's own.
''' </summary>
Module TestSupport
    ''' <summary>
    ''' A new folder holding a copy of data/survey.xml.
    ''' </summary>
    Function NewWorkFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "survey.xml"), Path.Combine(folder, "survey.xml"))
        Return folder
    End Function

    ''' <summary>
    ''' What LandXMLConvert.exe, started under Mono in folder with args, writes to standard output.
    ''' </summary>
    Function RunProgram(ByVal folder As String, ByVal ParamArray args() As String) As String
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LandXMLConvert.exe")
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args))
        info.WorkingDirectory = folder
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using program As Process = Process.Start(info)
            Dim output As String = program.StandardOutput.ReadToEnd()
            program.WaitForExit()
            Return output
        End Using
    End Function
End Module
