''' <summary>
''' Runs the built program on a copy of the sample survey and checks both its console text and the
''' exact contents of the SRV, KCP, INP and log files. Positional arguments are taken as input, SRV,
''' INP and KCP in that order, and a /Z option may stand anywhere among them. Each test works in a
''' fresh folder, so files from one run never satisfy another test's assertions.
''' </summary>
Public Class CommandLineTests
    <Fact>
    Public Sub HelpPrintsUsage()
        Dim output As String = RunProgram(Path.GetTempPath(), "/?")
        Assert.Contains("Usage: LandXMLConvert [Z-Option] input [output.srv] [output.inp] [output.kcp]", output)
        Assert.Contains("Copyright (C) Example Roads Agency. All rights reserved.", output)
    End Sub

    <Fact>
    Public Sub ConvertWritesSrvKcpInpAndLog()
        Dim folder As String = NewWorkFolder()
        ' /Z-5 supplies the elevation for points that have only two coordinates, which CP2's SRV
        ' line below shows as -5.0000.
        Assert.Contains("Finished Processing.", RunProgram(folder, "/Z-5", "survey.xml"))

        ' The SRV file writes the second stored coordinate first, while the INP file gives the
        ' first as N, so CP1 reads 2000.0 5000.0 here and N 5000.0 E 2000.0 below; -1 fills the
        ' code field of a point or chain without one.
        Assert.Equal({"I R 1 2000.0 5000.0 10.5 EP CP1 curb" & vbTab & "north side",
                      "I R 1 2010.0  5010.0 -5.0000 ep CP2 ",
                      "I B 2 2020.0 5020.0 11.25 EP CP3 edge",
                      "I R 1 12.75 -1 X9 ",
                      "BEGIN SHLD R 2 3.0000 ES left",
                      "I B 2 2020.0 5020.0 11.25 EP CP3 edge",
                      "I R 1 2000.0 5000.0 10.5 EP CP1 curb" & vbTab & "north side",
                      "END",
                      "BEGIN EDGE B 1 12.5000 EP east",
                      "I R 1 2000.0 5000.0 10.5 EP CP1 curb" & vbTab & "north side",
                      "I R 1 2010.0  5010.0 -5.0000 ep CP2 ",
                      "I B 2 2020.0 5020.0 11.25 EP CP3 edge",
                      "END",
                      "BEGIN EDGE B 1 0.0000 -1 ",
                      "I B 2 2020.0 5020.0 11.25 EP CP3 edge",
                      "END"}, File.ReadAllLines(Path.Combine(folder, "survey.srv")))

        Dim kcp As String = File.ReadAllText(Path.Combine(folder, "survey.kcp"))
        ' KCP entries end each line with a bare line feed; CP2 has no ZC line, so the default Z
        ' never reaches this file.
        Assert.Contains("PN: CP2" & vbLf & "XC: 2010.0" & vbLf & "YC: 5010.0" & vbLf & "ZN: 1" & vbLf, kcp)
        ' X9's single value becomes an elevation in the SRV and INP files, yet its KCP entry gets
        ' zeros for all three coordinates.
        Assert.Contains("PN: X9" & vbLf & "XC: 0.0" & vbLf & "YC: 0.0" & vbLf & "ZC: 0.0" & vbLf, kcp)
        ' A description holding a tab is split: the part before it becomes PD and the part after
        ' it CM.
        Assert.Contains("AN: 0" & vbLf & "CM: north side" & vbLf & "PD: curb" & vbLf, kcp)
        ' The one EDGE entry still lists CP9, although the log reports CP9 undefined and the INP
        ' file has no EDGE command.
        Assert.Contains("CN: EDGE" & vbLf & "ST: 12.5000" & vbLf & "ZN: 1" & vbLf & "JN: 0" & vbLf & "AT: B" & vbLf & "FC: EP" & vbLf &
                        "AN: 0" & vbLf & "CP: CP1-3,,CP3,CP9" & vbLf & "DS: edge of pavement - east" & vbLf & "CM: wet" & vbLf & "*** END ***", kcp)

        Assert.Equal({"STORE POINT CP1 N 5000.0 E 2000.0 EL 10.5 RUN survey ZONE 1 GEOMETRY IRREGULAR ATTR R FEATURE EP DESC ""curb" & vbTab & "north side""",
                      "STORE POINT CP2 N 5010.0 E 2010.0 RUN survey ZONE 1 GEOMETRY IRREGULAR ATTR R FEATURE ep",
                      "STORE POINT CP3 N 5020.0 E 2020.0 EL 11.25 RUN survey ZONE 2 GEOMETRY IRREGULAR ATTR B FEATURE EP DESC ""edge""",
                      "STORE POINT X9 EL 12.75 RUN survey ZONE 1 GEOMETRY IRREGULAR ATTR R",
                      "STO SUR CHA SHLD CP3 CP1 RUN survey ATTR R ZONE 2 FEATURE ES DESC ""shoulder - left"""},
                     File.ReadAllLines(Path.Combine(folder, "survey.inp")))

        Dim log As String = File.ReadAllText(Path.Combine(folder, "survey_log.txt"))
        Assert.Contains(" ERROR: A chain in plan feature named EDGE does not have a code." & vbLf & vbLf, log)
        Assert.Contains(" WARNING: Point X9 contains a SINGLE value for coordinate data.", log)
        Assert.Contains(" ERROR: Point CP9 in chain is not defined. Chain EDGE will not be output.", log)
        Assert.Contains(" ERROR: Point(s) in chain are not defined, chain EDGE will not be output.", log)
        Assert.DoesNotContain("FAILED", log)
    End Sub

    <Fact>
    Public Sub OutputPathsFromArgumentsPlaceTheLogBesideTheSrv()
        Dim folder As String = NewWorkFolder()
        Directory.CreateDirectory(Path.Combine(folder, "out"))
        ' Without a KCP argument the KCP goes beside the input, while the log, named after the
        ' input, goes beside the SRV path.
        RunProgram(folder, "survey.xml", "out/x.srv", "out/y.inp")
        Assert.Contains("I R 1 2010.0  5010.0 ep CP2 ", File.ReadAllLines(Path.Combine(folder, "out", "x.srv")))
        Assert.True(File.Exists(Path.Combine(folder, "out", "y.inp")))
        Assert.True(File.Exists(Path.Combine(folder, "out", "survey_log.txt")))
        Assert.True(File.Exists(Path.Combine(folder, "survey.kcp")))

        ' Deleting it first shows that the second run writes its KCP only to the given path.
        File.Delete(Path.Combine(folder, "survey.kcp"))
        ' Placing /Z5 after two positional paths still leaves out/z.kcp in the KCP position.
        RunProgram(folder, "survey.xml", "out/x.srv", "out/y.inp", "/Z5", "out/z.kcp")
        Assert.Contains("PN: CP2" & vbLf & "XC: 2010.0" & vbLf & "YC: 5010.0" & vbLf, File.ReadAllText(Path.Combine(folder, "out", "z.kcp")))
        Assert.False(File.Exists(Path.Combine(folder, "survey.kcp")))
    End Sub

    <Fact>
    Public Sub MissingInputIsReported()
        Dim output As String = RunProgram(NewWorkFolder(), "nothere.xml")
        Assert.Contains("Error converting data. Reason: Missing input file", output)
        Assert.Contains("Error converting data. Reason: Missing input file", RunProgram(NewWorkFolder(), "a"))
    End Sub

    <Fact>
    Public Sub InvalidZIsReportedBeforeConverting()
        Dim folder As String = NewWorkFolder()
        Assert.Contains("Invalid Z value, ""abc"". Must be valid double or nothing.", RunProgram(folder, "/Zabc", "survey.xml"))
        ' The Z option is checked before the input, so the message appears even with no input
        ' given, and no SRV file is written.
        Assert.Contains("Invalid Z value, ""abc"". Must be valid double or nothing.", RunProgram(folder, "/Zabc"))
        Assert.False(File.Exists(Path.Combine(folder, "survey.srv")))
    End Sub
End Class
