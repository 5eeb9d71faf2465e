''' <summary>
''' Checks single conversion rules directly on PointValue, its nested types and ModConvert.Condense,
''' except the last test, which runs the program to see how a long INP chain command is split.
''' </summary>
Public Class ConversionRulesTests
    <Fact>
    Public Sub PointStatusFollowsCoordinateCount()
        ' Status counts whitespace-separated values: none or four is Error, one is Warning, two
        ' and three are the normal cases.
        Assert.Equal(PointValue.PointStatus.Error, New PointValue("P", "").Status)
        Assert.Equal(PointValue.PointStatus.Warning, New PointValue("P", "12.5").Status)
        Assert.Equal(PointValue.PointStatus.Normal2pt, New PointValue("P", "1 2").Status)
        Assert.Equal(PointValue.PointStatus.Normal3pt, New PointValue("P", "1 2 3").Status)
        Assert.Equal(PointValue.PointStatus.Error, New PointValue("P", "1 2 3 4").Status)
    End Sub

    <Fact>
    Public Sub CondenseJoinsRunsOfNumberedPoints()
        ' Only names with a letter prefix and consecutive numbers are joined, and they are
        ' compared as numbers: X9 X10 becomes X9-10, while 101 102 stay apart.
        Assert.Equal("CP1-3 CP5 X9-10 101 102 TREE", ModConvert.Condense("CP1 CP2 CP3 CP5 X9 X10 101 102 TREE"))
        Assert.Equal("", ModConvert.Condense(""))
    End Sub

    <Fact>
    Public Sub BucketJoinsEachNewDescriptionAndComment()
        Dim bucket As New PointValue.DCBucket
        ' Each call splits at the tab and adds only values not seen before, so descriptions A, B,
        ' A, C give A - B - C.
        bucket.Concatenate("A" & vbTab & "x")
        bucket.Concatenate("B" & vbTab & "x")
        bucket.Concatenate("A" & vbTab & "y")
        bucket.Concatenate("C")
        Assert.Equal("A - B - C", bucket.Descriptions)
        Assert.Equal("x - y", bucket.Comments)
    End Sub

    <Fact>
    Public Sub SurveyChainWritesItsKcpEntry()
        Dim chain As New PointValue.SurveyChain("EDGE")
        chain.Sta = "12.5000"
        chain.Zone = "1"
        chain.Attr = "B"
        chain.Code = "EP"
        chain.Description = "edge"
        chain.Points.AddRange({"CP1-3", "CP5,", "X9"})
        Dim kcpPath As String = Path.GetTempFileName()
        Using writer As New StreamWriter(kcpPath)
            chain.Write(writer)
        End Using
        ' Write emits no end marker, and no CM line when there is no comment; the CP line must
        ' match exactly.
        Assert.Equal({"*** SURVEY CHAIN ***", "CN: EDGE", "ST: 12.5000", "ZN: 1", "JN: 0", "AT: B", "FC: EP", "AN: 0",
                      "CP: CP1-3,,CP5,,X9", "DS: edge"}, File.ReadAllLines(kcpPath))
    End Sub

    <Fact>
    Public Sub LongInpCommandsContinueOnNextLine()
        Dim folder As String = NewWorkFolder()
        Dim names As New List(Of String)
        Dim points As New Text.StringBuilder
        For i As Integer = 1 To 80
            ' Even numbers leave gaps, so Condense cannot shorten the list and the chain command
            ' must run past one line.
            names.Add("PT" & (i * 2))
            points.AppendFormat("<CgPoint name=""PT{0}"" pointGeometry=""irregular"" DTMAttribute=""random"">{0} 5 1</CgPoint>", i * 2)
        Next
        File.WriteAllText(Path.Combine(folder, "long.xml"),
            "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.2""><CgPoints>" & points.ToString() & "</CgPoints>" &
            "<PlanFeatures><PlanFeature name=""LONG""><CoordGeom><Chain code=""EP"" DTMAttribute=""random"" zone=""1"">" &
            String.Join(" ", names) & "</Chain></CoordGeom></PlanFeature></PlanFeatures></LandXML>")
        RunProgram(folder, "long.xml")

        Dim lines() As String = Array.FindAll(File.ReadAllLines(Path.Combine(folder, "long.inp")), Function(l) Not l.StartsWith("STORE POINT"))
        Assert.Equal(2, lines.Length)
        Assert.EndsWith(" -", lines(0))
        Assert.InRange(lines(0).Length, 240, 255)
        ' TrimEnd removes only the dash and keeps the space before it, so the two lines join back
        ' into the whole command; DTMAttribute random comes out as ATTR R.
        Assert.Equal("STO SUR CHA LONG " & String.Join(" ", names) & " RUN long ATTR R ZONE 1 FEATURE EP DESC",
                     lines(0).TrimEnd("-"c) & lines(1))
    End Sub
End Class
