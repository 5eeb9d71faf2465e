' Runs a LandXML conversion either from the command line or through a form. With arguments, it
' attaches to the parent console and answers a help request if one is given. Otherwise it sorts up
' to five arguments into one Z option and positional file paths, normalises Z and builds any
' missing output paths from the input file name. It then deletes old .srv and .inp output and
' passes a six-item array to ModConvert.Convert. Without arguments, frmLandXMLConvert is shown as
' a modal dialog. AttachedToConsole decides whether messages go to the console or to message
' boxes.
Imports System.IO
Public Class LandXMLConvert
    ''' <summary>
    ''' Created when the class is first used, then replaced by a new instance just before the dialog
    ''' is shown in the no-argument path.
    ''' </summary>
    Public Shared frmMain As New frmLandXMLConvert
    ''' <summary>
    ''' Win32 import from kernel32; a True result means this process now writes Console output into
    ''' the given process's console.
    ''' </summary>
    Declare Function AttachConsole Lib "kernel32.dll" (ByVal dwProcessId As Integer) As Boolean

    ''' <summary>
    ''' Detaches from the console taken by AttachConsole; called after help output and at the end of
    ''' Main when attached.
    ''' </summary>
    Declare Function FreeConsole Lib "kernel32.dll" () As Boolean

    ''' <summary>
    ''' Set to False only in the command-line branch, just before the arguments are parsed; the form
    ''' path leaves it True.
    ''' </summary>
    Public Shared WindowsFormEnabled As Boolean = True
    ''' <summary>
    ''' Holds the result of AttachConsole; False also in the form path, since AttachConsole is only
    ''' called when arguments exist.
    ''' </summary>
    Public Shared AttachedToConsole As Boolean = False
    ''' <summary>
    ''' Used when a Z option has no value, such as a bare "/Z"; it passes the four-decimal
    ''' normalisation unchanged.
    ''' </summary>
    Public Const Default_Z As String = "-99999.9900"
    Public Const Default_Zero As String = "0.0000"

    ''' <summary>
    ''' Windows Forms dialogs and message boxes need a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main(ByVal CmdArgs() As String)
        ' New text to support commandline execution.
        ' Required description:
        '   CAiCE style format can have points without a specified Z coordinate, 
        '   meaning the elevatio is not known.  Currently, we just export a value 
        '   of Null ("-99999.9900").
        '   Use the configuration for GEOPAK to supply the appropriate
        '   Z value that understands that GEOPAK doesn't support Nulls (or generally
        '   speaking, "un-surveyed" instructions).

        If CmdArgs.Length > 0 Then
            ' Overhead for running in a console
            ' AttachConsole(-1) attaches to the console of the parent process. Without it this
            ' windowed program has nowhere for Console output to go. It returns False when there
            ' is no parent console, such as a start from Explorer, and message boxes are used
            ' instead.
            AttachedToConsole = AttachConsole(-1)
            ' Only the help check is guarded here; a failure is reported and Main ends without
            ' converting.
            Try
                ' Display help
                If CmdArgs(0) = "/?" Or _
                    CmdArgs(0) = "-?" Or _
                    CmdArgs(0).ToLower = "/h" Then

                    ' String.Concat joins the pieces, and vbLf separates lines both in the console
                    ' and in the message box.
                    Dim HelpText As String = String.Concat(vbLf, vbLf, "Usage: ", My.Application.Info.AssemblyName, " [Z-Option] input [output.srv] [output.inp] [output.kcp]" & _
                                                           vbLf, vbLf, "    1) The output file names are optional." & _
                                                           vbLf, "    2) Output files names, if not specified are created from the input file name and the appropriate output type." & _
                                                           vbLf, "    3) A log file is created using the input file name + ""_log.txt"" and the first output file path (if supplied)." & _
                                                           vbLf, vbLf, "ERA Electronic Field Book (EFB) LandXML data conversion support utility." & _
                                                           vbLf, "Copyright (C) Example Roads Agency. All rights reserved." & _
                                                           vbLf, vbLf, My.Application.Info.AssemblyName, ".exe -" & _
                                                           vbLf, vbLf, "    Converts LandXML data output from EFB to CAiCE and GEOPAK input data.", _
                                                           vbLf, "    Executing without parameters, invokes the forms version of the utility.", _
                                                           vbLf, "    Output paths are based on input file path, if not specified." & vbLf, vbLf, _
                                                           My.Application.Info.AssemblyName, ".exe /?" & vbLf, _
                                                           My.Application.Info.AssemblyName, ".exe [<LandXML>.xml]" & vbLf, _
                                                           My.Application.Info.AssemblyName, ".exe /Z[-99999.9900] [<LandXML>.xml] [<CAiCE>.srv] [<CAiCE>.kcp] [<GEOPOAK>.inp]" & _
                                                           vbLf, vbLf, _
                                                           "    - OPTIONS -" & _
                                                           vbLf, vbLf, _
                                                           "/?" & vbLf, _
                                                           "    Displays usage information. Also displays with -? or /h." & vbLf, vbLf, _
                                                           "/Z[double]" & vbLf, _
                                                           "    Supplies missing Z value for CAiCE output. If a value is not supplied, ""-99999.9900"" is assumed." & _
                                                           vbLf, "    Works the same with -Z[double] or lowercase z for either." & _
                                                           vbLf, vbLf, _
                                                           "Informational, warnings and error messages are written to a log." & _
                                                           vbLf, "The log file specification is based on output file path and input file name.", vbLf, _
                                                           "Look for <LandXML>_log.txt in the first output file folder." & vbLf)
                    ' Writing the current directory and ">" redraws a prompt-like line, because
                    ' the parent shell has already printed its own prompt before this output
                    ' arrives.
                    If AttachedToConsole Then
                        Console.WriteLine(HelpText)
                        Console.Write(My.Computer.FileSystem.CurrentDirectory & ">")
                        ' Freed here because Exit Sub below skips the FreeConsole at the end of
                        ' Main.
                        FreeConsole()
                    Else
                        ' With no parent console, help is shown in a message box instead.
                        MessageBox.Show(HelpText, My.Application.Info.Title & " - Usage", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' Help ends the run; no arguments after the help switch are examined.
                    Exit Sub
                End If
            Catch ex As Exception
                ' Same console-or-message-box choice as the help output.
                If AttachedToConsole Then
                    Console.WriteLine("Error converting data. Reason: " & ex.Message)
                Else
                    MessageBox.Show("Error converting data. Reason: " & ex.Message, My.Application.Info.Title & " - Processing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                Exit Sub
            End Try
        End If

        ' From here on the program runs without the form.
        If CmdArgs.Length > 0 Then
            WindowsFormEnabled = False
            Dim InputFile As String = Nothing
            Dim CAiCEOutputFile As String = Nothing
            Dim GEOPAKOutputFile As String = Nothing
            Dim CAiCEOutputKCP As String = Nothing
            Dim Z As String = ""
            ' Five slots for the positional paths in the order input, .srv, .inp, .kcp; slots not
            ' filled stay "" so later Trim tests are safe.
            Dim ArgArray() As String = {"", "", "", "", ""}
            ' Index of the next free slot. It advances only for non-Z arguments, so the Z option
            ' may appear anywhere. For example, "/Z5 in.xml out.srv" gives Z = "5", ArgArray(0) =
            ' "in.xml" and ArgArray(1) = "out.srv".
            Dim argIdx As Integer = 0
            If CmdArgs.Length > 0 Then
                ' GET Input Data File Spec
                If Left(CmdArgs(0).ToLower, 2) <> "-z" And Left(CmdArgs(0).ToLower, 2) <> "/z" Then
                    ' The first two characters are compared in lower case, so "-z", "-Z", "/z" and
                    ' "/Z" all count as the Z option.
                    ArgArray(0) = CmdArgs(0)
                    argIdx += 1
                ElseIf CmdArgs(0).Length > 2 Then
                    ' Keeps the text after the two-character prefix, so "/Z12.3" gives "12.3".
                    Z = CmdArgs(0).Substring(2)
                Else
                    ' A bare "/Z" falls back to the default value.
                    Z = Default_Z
                End If
            End If
            ' SRVfilespec
            If CmdArgs.Length > 1 Then
                If Left(CmdArgs(1).ToLower, 2) <> "-z" And Left(CmdArgs(1).ToLower, 2) <> "/z" Then
                    ArgArray(argIdx) = CmdArgs(1)
                    argIdx += 1
                ElseIf CmdArgs(1).Length > 2 Then
                    ' If several Z options are given, the last one wins, because each simply
                    ' overwrites Z.
                    Z = CmdArgs(1).Substring(2)
                Else
                    Z = Default_Z
                End If
            End If
            ' GEOPAKFileSpec
            If CmdArgs.Length > 2 Then
                If Left(CmdArgs(2).ToLower, 2) <> "-z" And Left(CmdArgs(2).ToLower, 2) <> "/z" Then
                    ArgArray(argIdx) = CmdArgs(2)
                    argIdx += 1
                ElseIf CmdArgs(2).Length > 2 Then
                    Z = CmdArgs(2).Substring(2)
                Else
                    Z = Default_Z
                End If

            End If

            ' KCPFileSpec
            If CmdArgs.Length > 3 Then
                If Left(CmdArgs(3).ToLower, 2) <> "-z" And Left(CmdArgs(3).ToLower, 2) <> "/z" Then
                    ArgArray(argIdx) = CmdArgs(3)
                    argIdx += 1
                ElseIf CmdArgs(3).Length > 2 Then
                    Z = CmdArgs(3).Substring(2)
                Else
                    Z = Default_Z
                End If
            End If

            ' Default Z spec, "Missing Z value"
            If CmdArgs.Length > 4 Then
                ' Only the first five arguments are examined; any further ones are ignored.
                If Left(CmdArgs(4).ToLower, 2) <> "-z" And Left(CmdArgs(4).ToLower, 2) <> "/z" Then
                    ArgArray(argIdx) = CmdArgs(4)
                    argIdx += 1
                ElseIf CmdArgs(4).Length > 2 Then
                    Z = CmdArgs(4).Substring(2)
                Else
                    Z = Default_Z
                End If
            End If

            Try
                ' This normalises Z to four decimals. For example, "/Z12.3" becomes "12.3000" and
                ' "/Z-5" becomes "-5.0000". With no Z option, Z stays "" and is passed on empty.
                ' Z is read and written with a decimal dot, whatever the culture.
                Z = Trim(Z)
                If Z <> "" Then
                    ' Non-numeric text such as "/Zabc" makes Double.Parse throw, which leads to
                    ' the message below.
                    Dim dblZ As Double = Double.Parse(Z, Globalization.CultureInfo.InvariantCulture)
                    Z = dblZ.ToString("F4", Globalization.CultureInfo.InvariantCulture)
                End If
            Catch ex As Exception
                Console.WriteLine("Invalid Z value, """ & Z & """. Must be valid double or nothing.")
                ' The run ends here without converting and before the FreeConsole at the end of
                ' Main.
                Exit Sub
            End Try
            Try
                ' Process Info
                InputFile = Path.GetFullPath(ArgArray(0))
                ' Because argIdx packs the paths, ArgArray(2) can only be filled when ArgArray(1)
                ' is too, so the GEOPAK path is read only alongside a .srv path. If every argument
                ' was a Z option, ArgArray(0) is "", GetFullPath throws, and the error is reported
                ' by the Catch below.
                If ArgArray(1).Trim <> "" Then
                    CAiCEOutputFile = Path.GetFullPath(ArgArray(1))
                    If ArgArray(2).Trim = "" Then
                        ' NOP
                    Else
                        GEOPAKOutputFile = Path.GetFullPath(ArgArray(2))
                    End If
                End If
                ' Create other output filespecs
                Dim FIn As FileInfo = New FileInfo(InputFile)
                ' A missing input file is thrown as FileNotFoundException and reported by the
                ' outer Catch.
                If FIn.Exists Then
                    If CAiCEOutputFile Is Nothing Then
                        ' Derived from the input path: C:\data\survey.xml gives
                        ' C:\data\survey.srv.
                        CAiCEOutputFile = Path.Combine(Path.GetDirectoryName(InputFile), Path.GetFileNameWithoutExtension(InputFile) & ".srv")
                    End If
                    ' Without a fourth path, the .kcp file is placed beside the input file.
                    If ArgArray(3).Trim <> "" Then
                        CAiCEOutputKCP = Path.GetFullPath(ArgArray(3))
                    End If
                    If CAiCEOutputKCP Is Nothing Then
                        CAiCEOutputKCP = Path.Combine(Path.GetDirectoryName(InputFile), Path.GetFileNameWithoutExtension(InputFile) & ".kcp")
                    End If
                    If GEOPAKOutputFile Is Nothing Then
                        GEOPAKOutputFile = Path.Combine(Path.GetDirectoryName(InputFile), Path.GetFileNameWithoutExtension(InputFile) & ".inp")
                    End If
                    ' The log goes in the .srv folder but is named after the input. With output
                    ' D:\out\a.srv and input survey.xml, the log is D:\out\survey_log.txt.
                    Dim LogFile As String = Path.Combine(Path.GetDirectoryName(CAiCEOutputFile), Path.GetFileNameWithoutExtension(InputFile) & "_log.txt")

                    ' Delete previous output if it exists
                    Dim CmdArgsLocal() As String = {InputFile, CAiCEOutputFile, CAiCEOutputKCP, GEOPAKOutputFile, LogFile, Z}
                    ' Only the .srv and .inp outputs are deleted ahead of conversion; the .kcp and
                    ' log paths are not touched here.
                    Dim FOut As FileInfo = New FileInfo(CAiCEOutputFile)
                    If FOut.Exists Then
                        Try
                            FOut.Delete()
                        Catch ex As Exception
                            If AttachedToConsole Then
                                Console.WriteLine("Error overwriting output file. " & ex.Message)
                            Else
                                MessageBox.Show("Error overwriting output file. " & ex.Message, My.Application.Info.Title & " - Processing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            ' If an old output cannot be deleted, the run stops before Convert is
                            ' called.
                            Exit Sub
                        End Try
                    End If
                    FOut = New FileInfo(GEOPAKOutputFile)
                    If FOut.Exists Then
                        Try
                            FOut.Delete()
                        Catch ex As Exception
                            If AttachedToConsole Then
                                Console.WriteLine("Error overwriting output file. " & ex.Message)
                            Else
                                MessageBox.Show("Error overwriting output file. " & ex.Message, My.Application.Info.Title & " - Processing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                            Exit Sub
                        End Try
                    End If
                    ' Convert receives the paths in the order input, .srv, .kcp, .inp, log, then Z
                    ' (possibly ""). This differs from the ArgArray order, where .inp comes before
                    ' .kcp.
                    ModConvert.Convert(CmdArgsLocal, GroupBy.None)
                    ' Returns straight after conversion, so the FreeConsole at the end of Main is
                    ' not reached on success.
                    Exit Sub
                Else
                    ' Input file not found. Abort.
                    Throw New FileNotFoundException("Missing input file")
                End If
            Catch ex As Exception
                ' Reports path errors, a missing input file, deletion-free failures and any
                ' exception from Convert.
                If AttachedToConsole Then
                    Console.WriteLine("Error converting data. Reason: " & ex.Message)
                    Console.Write(My.Computer.FileSystem.CurrentDirectory & ">")
                Else
                    MessageBox.Show("Error converting data. Reason: " & ex.Message, My.Application.Info.Title & " - Processing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Try
        Else
            Try


                ' Visual styles must be enabled before any control is created, or the form draws
                ' with the classic look.
                Application.EnableVisualStyles()
                frmMain = New frmLandXMLConvert
                ' ShowDialog blocks until the form closes; Main then ends.
                frmMain.ShowDialog()
            Catch ex As Exception
                If AttachedToConsole Then
                    Console.WriteLine("Error converting data. Reason: " & ex.Message)
                    Console.Write(My.Computer.FileSystem.CurrentDirectory & ">")
                Else
                    MessageBox.Show("Error converting data. Reason: " & ex.Message, My.Application.Info.Title & " - Processing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Try

        End If
        ' Reached after the form closes or after an error caught in the command-line path. In the
        ' form path AttachedToConsole is still False, so no console is freed there.
        If AttachedToConsole Then
            FreeConsole()
        End If
    End Sub

End Class
