Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml

''' <summary>
''' Each test drives a new main form, set as LandXMLConvert.frmMain and shown, as Main does.
''' </summary>
Public Class WindowTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own form and its own
    ''' folder holding survey.xml.
    ''' </summary>
    Private ReadOnly form As frmLandXMLConvert
    Private ReadOnly folder As String = NewWorkFolder()

    Public Sub New()
        form = New frmLandXMLConvert
        ' These are shared fields, so each test's constructor repoints the program's main form and
        ' windowed mode at its own form before showing it.
        Global.LandXMLConvert.LandXMLConvert.frmMain = form
        Global.LandXMLConvert.LandXMLConvert.WindowsFormEnabled = True
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    ''' <summary>
    ''' Raises a control's event the way a click or key does, even on a disabled control.
    ''' </summary>
    Private Shared Sub Raise(ByVal control As Control, ByVal method As String, ByVal args As EventArgs)
        ' Control's protected OnXxx methods raise the event directly, whereas PerformClick does
        ' nothing on a disabled button; the lookup is by name alone, so it suits methods without
        ' overloads, such as OnClick, OnKeyPress and OnValidating.
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {args})
    End Sub

    Private Function InFolder(ByVal name As String) As String
        Return Path.Combine(folder, name)
    End Function

    Private Function Grouped(Optional ByVal input As String = "survey") As XmlDocument
        Dim document As New XmlDocument
        document.Load(InFolder(input & "_Grouped.xml"))
        Return document
    End Function

    Private Shared Function Names(ByVal document As XmlDocument, ByVal element As String) As String()
        Dim found As New List(Of String)
        ' GetElementsByTagName returns matches in document order, so the arrays compare order as
        ' well as content; an element without a name adds an empty string.
        For Each node As XmlElement In document.GetElementsByTagName(element)
            found.Add(node.GetAttribute("name"))
        Next
        Return found.ToArray()
    End Function

    <Fact>
    Public Sub OpeningShowsTitleAndDisablesOutputs()
        Dim version As Version = GetType(frmLandXMLConvert).Assembly.GetName().Version
        ' Version.ToString(3) keeps only major, minor and build.
        Assert.Equal("LandXML to CAiCE / GEOPAK Conversion " & version.ToString(3) & " Copyright (C) Example Roads Agency. All rights reserved.", form.Text)
        Assert.NotNull(GetType(frmLandXMLConvert).Assembly.GetManifestResourceStream("LandXMLConvert.HTMLPageHelp.htm"))
        Assert.False(form.TextBoxOutSRV.Enabled)
        Assert.False(form.ButtonOutputFileINP.Enabled)
        Assert.False(form.ButtonProcess.Enabled)
    End Sub

    <Fact>
    Public Sub TypingInputFillsAndEnablesOutputs()
        ' Setting Text raises TextChanged, which derives every output path from the input's folder
        ' and base name and enables the outputs only while that file exists.
        form.TextBoxInput.Text = InFolder("survey.xml")
        Assert.Equal(InFolder("survey.srv"), form.TextBoxOutSRV.Text)
        Assert.Equal(InFolder("survey.kcp"), form.TextBoxOutKCP.Text)
        Assert.Equal(InFolder("survey.inp"), form.TextBoxOutINP.Text)
        Assert.Equal(InFolder("survey_Grouped.xml"), form.TextBoxOutXML.Text)
        Assert.True(form.ButtonProcess.Enabled And form.TextBoxOutXML.Enabled And form.CheckBoxXMLPoints.Enabled)

        form.TextBoxInput.Text = InFolder("nothere.xml")
        Assert.False(form.ButtonProcess.Enabled Or form.TextBoxOutSRV.Enabled)
    End Sub

    <Fact>
    Public Sub OutputButtonResetsPathFromInput()
        form.TextBoxInput.Text = InFolder("survey.xml")
        form.TextBoxOutKCP.Text = InFolder("other.kcp")
        ' The Set button recomputes the path from the input and discards the edited one.
        form.ButtonSetKCP.PerformClick()
        Assert.Equal(InFolder("survey.kcp"), form.TextBoxOutKCP.Text)

        ' The buttons stay enabled because the input text did not change, so the click reaches the
        ' existence check.
        File.Delete(InFolder("survey.xml"))
        form.ButtonSetXML.PerformClick()
        Assert.Equal("Input file does not exist.", form.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub DefaultZFiltersKeysAndValidates()
        form.TextBoxInput.Text = InFolder("survey.xml")
        form.TextBoxDefaultZ.Text = "1.5"
        Dim key As New KeyPressEventArgs("a"c)
        ' A letter is marked Handled so it never reaches the text, and the status says why.
        Raise(form.TextBoxDefaultZ, "OnKeyPress", key)
        Assert.True(key.Handled)
        Assert.Equal("Invalid character for Z value.", form.ToolStripStatusLabel1.Text)
        key = New KeyPressEventArgs("."c)
        ' A second dot is refused because 1.5 already holds one.
        Raise(form.TextBoxDefaultZ, "OnKeyPress", key)
        Assert.True(key.Handled)
        Assert.Equal("Too many decimal(.) characters.", form.ToolStripStatusLabel1.Text)

        ' A culture with a decimal comma still gives the dot that the SRV file takes.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is restored in Finally so that a failed assertion cannot leave later code on
        ' this thread running under de-DE.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            form.TextBoxDefaultZ.Text = "-5.5"
            Raise(form.TextBoxDefaultZ, "OnValidating", New CancelEventArgs)
            Assert.Equal("-5.5000", form.TextBoxDefaultZ.Text)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal("Ready", form.ToolStripStatusLabel1.Text)
        form.TextBoxDefaultZ.Text = "1.23456"
        Dim validating As New CancelEventArgs
        ' 1.23456 is refused with Cancel set, which in Windows Forms keeps focus in the box.
        Raise(form.TextBoxDefaultZ, "OnValidating", validating)
        Assert.True(validating.Cancel)
        Assert.Equal("Invalid text string for Z value input.", form.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub ProcessWritesAllFilesWithDefaultZ()
        form.TextBoxInput.Text = InFolder("survey.xml")
        ' This is the same default as /Z-5 on the command line and gives the same CP2 line; the
        ' errors logged for the sample change the final status.
        form.TextBoxDefaultZ.Text = "-5.0000"
        form.ButtonProcess.PerformClick()
        Assert.Equal("Check Conversion Log for error(s).", form.ToolStripStatusLabel1.Text)
        Assert.Contains("I R 1 2010.0  5010.0 -5.0000 ep CP2 ", File.ReadAllLines(InFolder("survey.srv")))
        Assert.Contains("CN: EDGE", File.ReadAllLines(InFolder("survey.kcp")))
        Assert.Contains("STO SUR CHA SHLD CP3 CP1 RUN survey ATTR R ZONE 2 FEATURE ES DESC ""shoulder - left""", File.ReadAllLines(InFolder("survey.inp")))
        Assert.Contains(" ERROR: A chain in plan feature named EDGE does not have a code.", File.ReadAllLines(InFolder("survey_log.txt")))

        File.WriteAllText(InFolder("good.xml"), "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.2""><CgPoints>" &
                          "<CgPoint name=""A1"" pointGeometry=""irregular"" DTMAttribute=""random"">1 2 3</CgPoint></CgPoints></LandXML>")
        form.TextBoxInput.Text = InFolder("good.xml")
        ' The Set buttons point every output at good, so its files do not overwrite the survey
        ' ones.
        form.ButtonSetSRV.PerformClick()
        form.ButtonSetINP.PerformClick()
        form.ButtonSetKCP.PerformClick()
        form.ButtonSetXML.PerformClick()
        form.ButtonProcess.PerformClick()
        Assert.Equal("Finished Processing.", form.ToolStripStatusLabel1.Text)
        Assert.True(File.Exists(InFolder("good_Grouped.xml")))
        Assert.True(File.Exists(InFolder("good_log.txt")))

        form.TextBoxInput.Text = ""
        ' An empty input disables Process, so the click is raised through OnClick to reach the
        ' empty-path check.
        Raise(form.ButtonProcess, "OnClick", EventArgs.Empty)
        Assert.Equal("No input file specified.", form.ToolStripStatusLabel1.Text)
    End Sub

    <Fact>
    Public Sub GroupingByCodeRegroupsPointsAndSortsFeatures()
        form.TextBoxInput.Text = InFolder("survey.xml")
        form.ButtonProcess.PerformClick()
        Dim document As XmlDocument = Grouped()
        ' Grouping by code ignores case: CP2's code ep joins the EP group, X9 without a code goes
        ' to NO CODES, and only two groups result.
        Assert.Equal({"EP", "NO CODES"}, Names(document, "CgPoints"))
        Assert.Equal("Points Grouped by Point Codes", CType(document.GetElementsByTagName("CgPoints")(0), XmlElement).GetAttribute("desc"))
        Assert.Equal({"CP1", "CP2", "CP3", "X9"}, Names(document, "CgPoint"))
        Assert.Equal("curb" & vbTab & "north side", CType(document.GetElementsByTagName("CgPoint")(0), XmlElement).GetAttribute("desc"))
        Assert.Equal({"EDGE", "SHLD"}, Names(document, "PlanFeature"))
        ' Project and Metric are not named in the LandXML class, so they reach the grouped file
        ' only through its Any array.
        Assert.Equal({"Route 9"}, Names(document, "Project"))
        Assert.Equal(1, document.GetElementsByTagName("Metric").Count)

        Assert.Equal({"Storm"}, Names(document, "PipeNetworks"))

        form.CheckBoxXMLPoints.Checked = False
        form.ButtonProcess.PerformClick()
        document = Grouped()
        ' Without XML Points the grouped file loses its point groups, yet the SRV file keeps all
        ' 16 lines that the command-line test expects.
        Assert.Empty(Names(document, "CgPoints"))
        Assert.Equal({"EDGE", "SHLD"}, Names(document, "PlanFeature"))
        Assert.Equal(16, File.ReadAllLines(InFolder("survey.srv")).Length)

        form.CheckBoxXMLPoints.Checked = True
        form.CheckBoxXMLChains.Checked = False
        form.ButtonProcess.PerformClick()
        document = Grouped()
        Assert.Equal({"EP", "NO CODES"}, Names(document, "CgPoints"))
        ' Unchecking XML Chains drops plan features and pipe networks from the grouped file, while
        ' the KCP still gets the SHLD chain.
        Assert.Empty(Names(document, "PlanFeature"))
        Assert.Empty(Names(document, "PipeNetworks"))
        Assert.Contains("CN: SHLD", File.ReadAllLines(InFolder("survey.kcp")))

        ' A feature without a name stops the grouping; unchecking XML Points must still leave the
        ' points in the SRV file.
        File.WriteAllText(InFolder("nameless.xml"), "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.2""><CgPoints>" &
                          "<CgPoint name=""A1"" pointGeometry=""irregular"" DTMAttribute=""random"">1 2 3</CgPoint></CgPoints>" &
                          "<PlanFeatures><PlanFeature/></PlanFeatures></LandXML>")
        form.TextBoxInput.Text = InFolder("nameless.xml")
        form.ButtonSetSRV.PerformClick()
        form.CheckBoxXMLPoints.Checked = False
        form.CheckBoxXMLChains.Checked = True
        form.ButtonProcess.PerformClick()
        ' A1 has no zone and no code, so the zone field stays empty between two spaces, -1 fills
        ' the code, and the SRV coordinate order turns 1 2 3 into 2 1 3.
        Assert.Contains("I R  2 1 3 -1 A1 ", File.ReadAllLines(InFolder("nameless.srv")))
    End Sub

    <Fact>
    Public Sub GroupingByZoneKeepsEachFeatureOnce()
        File.WriteAllText(InFolder("zones.xml"), "<LandXML xmlns=""http://www.landxml.org/schema/LandXML-1.2""><CgPoints>" &
                          "<CgPoint name=""P1"" zoneNumber=""2"" pointGeometry=""irregular"" DTMAttribute=""random"">1 2</CgPoint>" &
                          "<CgPoint name=""P2"" zoneNumber=""1"" pointGeometry=""irregular"" DTMAttribute=""random"">1 2</CgPoint></CgPoints>" &
                          "<PlanFeatures name=""A""><PlanFeature name=""F2""/><PlanFeature name=""F1""/></PlanFeatures>" &
                          "<PlanFeatures name=""B""><PlanFeature name=""F3""/><PlanFeature name=""f1""/></PlanFeatures></LandXML>")
        form.TextBoxInput.Text = InFolder("zones.xml")
        ' Order By sorts groups and features; with Zone grouping, zone 1 comes first although its
        ' point P2 was listed second.
        form.CheckBoxOrderBy.Checked = True
        form.ComboBoxGroupBy.SelectedItem = GroupBy.Zone
        form.ButtonProcess.PerformClick()
        Dim document As XmlDocument = Grouped("zones")
        Assert.Equal({"1", "2"}, Names(document, "CgPoints"))
        Assert.Equal({"P2", "P1"}, Names(document, "CgPoint"))
        Assert.Equal({"F1", "F2", "F3"}, Names(document, "PlanFeature"))
        ' f1 is rejected as a duplicate of F1, so the duplicate check ignores case and keeps the
        ' name read first.
        Assert.Contains(" ERROR: Failed to include Plan Feature. Reason: Duplicate Plan Features not allowed.", File.ReadAllLines(InFolder("zones_log.txt")))
    End Sub

    <Fact>
    Public Sub SelectingAResultTabShowsItsPath()
        form.TextBoxInput.Text = InFolder("survey.xml")
        ' Selecting an output tab puts that tab's output path in the status bar.
        form.TabControl1.SelectedTab = form.TabPageOutputGeopakOutput
        Assert.Equal(InFolder("survey.inp"), form.ToolStripStatusLabel1.Text)
        form.TabControl1.SelectedTab = form.TabPageLandXMLOutput
        Assert.Equal(InFolder("survey_Grouped.xml"), form.ToolStripStatusLabel1.Text)
    End Sub
End Class
