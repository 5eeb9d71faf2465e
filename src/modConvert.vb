' Converts a LandXML file into SRV, KCP and INP text files and a regrouped LandXML copy, and
' writes progress and problems to one log. Convert is the entry point. It loads the input into the
' module-level lxml and passes it to modVerfiy.VerifyLandXML. It then writes the grouped copy
' built by XMLGroupBy and runs the SRV/KCP converter and the INP converter, in that order. Both
' converters read lxml directly and resolve plan-feature chains against a name-keyed list of the
' points they parsed first. Options come from frmMain checkboxes when WindowsFormEnabled is set;
' otherwise every output option defaults to on.
Imports LandXMLNamespace.LandXML

Module ModConvert
    ''' <summary>
    ''' Shared by Convert and both converters. Convert replaces it with the loaded file, and the
    ''' SRV/KCP and INP stages read points and plan features from it rather than from the grouped
    ''' copy. If Read throws, it keeps its earlier value (the instance created here on a first run),
    ''' and the later stages run on that.
    ''' </summary>
    Dim lxml As New LandXMLNamespace.LandXML

    ''' <summary>
    ''' cmdargs must hold at least six entries: input LandXML, SRV, KCP, INP, log, and the default
    ''' Z passed to Convert2CAiCE as z. Each stage has its own Try, so a failed stage is logged and
    ''' the next stage still runs.
    ''' </summary>
    Sub Convert(ByVal cmdargs() As String, ByVal Group As GroupBy)
        ' Each element of args variable contains each part of command line arguments
        Dim fileinXML As String = cmdargs(0)
        Dim fileoutSRV As String = cmdargs(1)
        Dim fileoutKCP As String = cmdargs(2)
        Dim fileoutINP As String = cmdargs(3)
        Dim filelog As String = cmdargs(4)
        Dim defaultZ As String = cmdargs(5)
        ' Set by any failed stage or by a converter returning True. It only chooses the final
        ' status message, and warnings alone never set it.
        Dim errOccurred As Boolean = False

        Dim Version As String
        Version = My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + "." + My.Application.Info.Version.Build.ToString

        ' The log is created or overwritten on each run, and every stage writes to this one
        ' writer, which the converters receive as wlog.
        Using wlog As New System.IO.StreamWriter(filelog, False)
            ' Read the input file and load into xml data structure
            Try

                ' The two branches are exclusive: with the form enabled nothing is printed to the
                ' console, and AttachedToConsole is consulted only otherwise.
                If (WindowsFormEnabled) Then
                    frmMain.ToolStripProgressBar1.PerformStep()
                    frmMain.ToolStripStatusLabel1.Text = "Reading LandXML Input file..."
                    frmMain.StatusStrip1.Refresh()
                ElseIf (AttachedToConsole) Then
                    Console.WriteLine(vbLf + My.Application.Info.ProductName + " " + Version + " " + My.Application.Info.Copyright)
                    Console.WriteLine(vbLf + "Processing...")
                End If

                wlog.WriteLine("*** " + Now.ToString + " Begin processing *** " + My.Application.Info.ProductName + " " + Version + " " + My.Application.Info.Copyright)
                wlog.WriteLine(vbLf + "Begin reading input file - " + fileinXML + vbLf)

                ' Processes pending window messages so the status change can show before the read
                ' blocks the thread.
                Application.DoEvents()

                Try
                    ' On failure lxml is left unchanged, and the Exit Try in the Catch leaves only
                    ' this inner Try, so verification and every output stage still run.
                    lxml = LandXMLNamespace.LandXML.Read(fileinXML)
                Catch ex As Exception
                    wlog.WriteLine(" FAILED: Could not process input for LandXML Grouped output. Reason: " + ex.Message)
                    errOccurred = True
                    Exit Try
                End Try

                Try
                    ' Receives the log writer, so whatever it reports lands in the same log
                    ' between the read messages and the output stages.
                    modVerfiy.VerifyLandXML(lxml, wlog)
                Catch ex As Exception
                    wlog.WriteLine(" FAILED: Could not verify LandXML data for Grouped output. Reason: " + ex.Message)
                    errOccurred = True
                    Exit Try
                End Try


                ' Both default to True, so without the form the grouped XML keeps both points and
                ' chains.
                Dim writeptsXML As Boolean = True
                Dim writecrvsXML As Boolean = True
                Dim XMLtmp As LandXMLNamespace.LandXML
                Try
                    If (WindowsFormEnabled) Then
                        frmMain.ToolStripProgressBar1.PerformStep()
                        Application.DoEvents()
                        writeptsXML = frmMain.CheckBoxXMLPoints.Checked
                        writecrvsXML = frmMain.CheckBoxXMLChains.Checked
                        frmMain.ToolStripProgressBar1.PerformStep()
                        frmMain.ToolStripStatusLabel1.Text = "Sorting XML for LandXML Grouped Output..."
                        frmMain.StatusStrip1.Refresh()
                    End If

                    If writecrvsXML Or writeptsXML Then
                        ' The removals below act on the object XMLGroupBy returns, while the
                        ' converters later read lxml, not XMLtmp.
                        XMLtmp = XMLGroupBy(lxml, Group, wlog)

                        ' Clearing the points box drops CgPoints; clearing the chains box drops
                        ' both PipeNetworks and PlanFeatures before writing.
                        If Not writeptsXML Then XMLtmp.CgPoints = Nothing
                        If Not writecrvsXML Then
                            XMLtmp.PipeNetworks = Nothing
                            XMLtmp.PlanFeatures = Nothing
                        End If

                        ' The output path comes from the form's text box in both modes, not from
                        ' cmdargs.
                        XMLtmp.Write(frmMain.TextBoxOutXML.Text)
                    End If

                Catch ex As Exception
                    wlog.WriteLine(" FAILED: Could not process input for LandXML Grouped output. Reason: " + ex.Message)
                    errOccurred = True
                    Exit Try
                End Try

                ' Convert to CAiCE/KCP text
                Try

                    If (WindowsFormEnabled) Then
                        frmMain.ToolStripProgressBar1.PerformStep()
                        frmMain.ToolStripStatusLabel1.Text = "Converting data to CAiCE SRV and CAiCE KCP format..."
                        frmMain.StatusStrip1.Refresh()
                    End If

                    ' True from the converter means at least one error was logged; warnings alone
                    ' return False.
                    Dim logerr As Boolean = Convert2CAiCE(fileoutSRV, fileoutKCP, wlog, defaultZ)
                    If (logerr) Then errOccurred = True

                Catch ex As Exception
                    wlog.WriteLine(" FAILED: Could not process input for CAiCE SRV/KCP output. Reason: " + ex.Message)
                    errOccurred = True
                    Exit Try
                End Try

                ' Convert to GEOPAK .inp text
                Dim writepointsINP As Boolean = True
                Dim writechainsINP As Boolean = True
                Try

                    If (WindowsFormEnabled) Then
                        frmMain.ToolStripProgressBar1.PerformStep()
                        frmMain.ToolStripStatusLabel1.Text = "Converting data to GEOPAK INP format..."
                        frmMain.StatusStrip1.Refresh()
                        writepointsINP = frmMain.CheckBoxINPPoints.Checked
                        writechainsINP = frmMain.CheckBoxINPChains.Checked
                    End If

                    ' The stage is skipped only when both INP boxes are cleared; the converter
                    ' reads the same checkboxes again to decide what to write.
                    If writepointsINP Or writechainsINP Then
                        Dim logerr As Boolean = Convert2GEOPAK(fileoutINP, wlog)
                        If (logerr) Then errOccurred = True
                    End If

                Catch ex As Exception
                    wlog.WriteLine(" FAILED: Error processing input for GEOPAK output. Reason: " + ex.Message)
                    errOccurred = True
                    Exit Try
                End Try

            Catch ex As Exception
                wlog.WriteLine(" FAILED: Error reading/initializing for conversion process. Reason: " + ex.Message)
                errOccurred = True
            End Try

            ' Written even after a failed stage, since every Catch above falls through to here.
            wlog.WriteLine(vbLf + "*** " + (Now.ToString) + " End processing ***" + vbLf)
            wlog.Close()
        End Using

        ' Status is set after the log is closed, so the message refers to a finished log file.
        If (WindowsFormEnabled) Then
            If (errOccurred) Then
                frmMain.ToolStripStatusLabel1.Text = "Check Conversion Log for error(s)."
            Else
                frmMain.ToolStripStatusLabel1.Text = "Finished Processing."
            End If
        ElseIf (AttachedToConsole) Then
            If (errOccurred) Then Console.Write(vbLf + "Check Conversion Log for error(s).")
            Console.WriteLine(vbLf + "Finished Processing.")
            ' Console output ends with the current directory followed by ">" and no newline.
            Console.Write(My.Computer.FileSystem.CurrentDirectory + ">")
        End If

    End Sub

    ''' <summary>
    ''' Returns a copy of lxml with CgPoints regrouped into one collection per distinct code, name,
    ''' role or zone, and plan features re-added under their collections in name order. Any
    ''' exception is logged and an ungrouped copy of the input is returned.
    ''' </summary>
    Private Function XMLGroupBy(ByVal lxml As LandXMLNamespace.LandXML, ByVal gb As GroupBy, ByVal wlog As System.IO.StreamWriter) As LandXMLNamespace.LandXML

        Try
            ' With no grouping a copy is still returned, so the caller can drop its points or
            ' features without changing lxml.
            If (gb = GroupBy.None) Then Return lxml.Clone
            ' CgPoints and PlanFeatures are cleared on the copy so that only regrouped content is
            ' added back; other sections on the copy are kept.
            Dim XMLtmp As LandXMLNamespace.LandXML = lxml.Clone
            XMLtmp.CgPoints = Nothing
            XMLtmp.PlanFeatures = Nothing

            ' Keys take the form "value?running index" in lower case. The index keeps keys unique
            ' when many points share a value, and sorting the keys brings points with the same
            ' value next to each other.
            Dim codeList As New SortedList
            Dim codeName As String = ""
            Dim codeIndex As Integer = 0

            If (Not lxml.CgPoints Is Nothing) Then
                For Each CgPts As LandXMLNamespace.LandXMLCgPoints In lxml.CgPoints

                    If (Not CgPts.CgPoint Is Nothing) Then
                        For Each CgPt As LandXMLNamespace.LandXMLCgPointsCgPoint In CgPts.CgPoint
                            ' Counts across all CgPoints collections, so no two points in one call
                            ' share an index.
                            codeIndex = codeIndex + 1
                            Select Case gb
                                Case GroupBy.Code
                                    If (CgPt.code <> Nothing) Then
                                        codeName = CgPt.code + "?" + codeIndex.ToString
                                    Else
                                        codeName = "no codes?" + codeIndex.ToString
                                    End If
                                Case GroupBy.Name
                                    If (CgPt.name <> Nothing) Then
                                        codeName = CgPt.name + "?" + codeIndex.ToString
                                    Else
                                        codeName = "no names?" + codeIndex.ToString
                                    End If
                                Case GroupBy.Role
                                    If (CgPt.role <> Nothing) Then
                                        codeName = CgPt.role + "?" + codeIndex.ToString
                                    Else
                                        codeName = "no roles?" + codeIndex.ToString
                                    End If
                                Case GroupBy.Zone
                                    If (CgPt.zoneNumber <> Nothing) Then
                                        codeName = CgPt.zoneNumber + "?" + codeIndex.ToString
                                    Else
                                        codeName = "no zones?" + codeIndex.ToString
                                    End If
                            End Select
                            ' For example, the third point, with code "Tree", gets the key
                            ' "tree?3". SortedList orders by the whole key string, so within a
                            ' group "tree?12" comes before "tree?3". A point with no value goes
                            ' under "no codes", "no names" and so on.
                            codeList.Add(codeName.ToLower, CgPt)
                        Next
                    End If
                Next
            End If

            Dim codearr() As String
            ' Upper case, so it cannot match any lowered key, and the first key always opens a
            ' group.
            Dim codenameold As String = "NOTGROUPED"
            ' Holds the collection currently being filled; it is replaced by the object AddPoints
            ' returns each time a group opens.
            Dim XMLCgPtsFeatcode As New LandXMLNamespace.LandXMLCgPoints
            For Each myde As DictionaryEntry In codeList
                ' codearr(0) is the text before the first "?", which is the group value; the index
                ' after it is not used again.
                codearr = Split(myde.Key, "?")

                ' A new group opens whenever that value differs from the previous key's value.
                If codearr(0).CompareTo(codenameold) <> 0 Then
                    Dim XMLCgPts As New LandXMLNamespace.LandXMLCgPoints
                    ' Keys were lowered before grouping, so "Tree" and "TREE" fall in one
                    ' collection named "TREE".
                    XMLCgPts.name = codearr(0).ToUpper
                    Select Case gb
                        Case GroupBy.Code
                            XMLCgPts.desc = "Points Grouped by Point Codes"
                        Case GroupBy.Name
                            XMLCgPts.desc = "Points Grouped by Point Names"
                        Case GroupBy.Role
                            XMLCgPts.desc = "Points Grouped by Point Roles"
                        Case GroupBy.Zone
                            XMLCgPts.desc = "Points Grouped by Point Zones"
                    End Select

                    XMLCgPtsFeatcode = XMLtmp.AddPoints(XMLCgPts)
                    codenameold = codearr(0)
                End If

                ' Points arrive in key order, so every point of one value follows the opening of
                ' its group.
                XMLCgPtsFeatcode.AddPoint(myde.Value)

            Next

            ' Process Plan Features /////////////////////////////////////////////////////////////////
            Dim featureList As New SortedList
            Dim XMLplan As LandXMLNamespace.LandXMLPlanFeatures

            If Not lxml.PlanFeatures Is Nothing Then
                For Each XMLplan In lxml.PlanFeatures
                    Dim XMLPlanFeatures As New LandXMLNamespace.LandXMLPlanFeatures
                    XMLPlanFeatures.name = XMLplan.name
                    ' Each source PlanFeatures collection gets a same-named empty counterpart in
                    ' the copy, and features are added through the object AddFeatures returns.
                    XMLPlanFeatures = XMLtmp.AddFeatures(XMLPlanFeatures)
                    Dim collectionList As New SortedList

                    ' If PlanFeature is Nothing the loop throws, and the outer Catch returns an
                    ' ungrouped clone, discarding the point grouping as well.
                    For Each XMLFeatCode As LandXMLNamespace.LandXMLPlanFeaturesPlanFeature In XMLplan.PlanFeature
                        codeName = XMLplan.name + "?" + XMLFeatCode.name
                        ' The duplicate check uses the upper-cased name across every PlanFeatures
                        ' collection seen so far. A repeated name is logged and left out, and this
                        ' collection's features are then added in sorted name order.
                        If Not featureList.Contains(XMLFeatCode.name.ToUpper) Then
                            featureList.Add(XMLFeatCode.name.ToUpper, XMLFeatCode)
                            collectionList.Add(XMLFeatCode.name.ToUpper, XMLFeatCode)
                        Else
                            wlog.WriteLine(" ERROR: Failed to include Plan Feature. Reason: Duplicate Plan Features not allowed.")
                        End If
                    Next

                    ' Ordered by upper-case name, so features "b" and "A" are added as "A" then
                    ' "b".
                    For Each myde As DictionaryEntry In collectionList
                        codearr = Split(myde.Key, "?")
                        XMLPlanFeatures.AddFeature(myde.Value)
                    Next

                Next
            End If

            ' End Process Plan Features /////////////////////////////////////////////////////////////////

            Return XMLtmp

        Catch ex As Exception
            ' Any exception during grouping, including one raised after the points were grouped,
            ' falls through to the ungrouped clone below.
            wlog.WriteLine(" FAILED: Could not group LandXML data. Reason: " + ex.Message)
        End Try

        Return lxml.Clone

    End Function

    ''' <summary>
    ''' Builds SRV and KCP files from lxml. Points are parsed once into a SortedList keyed by name
    ''' and then written in key order. Chains are resolved against that list, so a chain can only
    ''' include points that parsed. z supplies the elevation of two-value points on SRV lines.
    ''' Returns True if any error was logged.
    ''' </summary>
    Private Function Convert2CAiCE(ByVal fout_SRV As String, ByVal fout_KCP As String, ByVal wlog As System.IO.StreamWriter, ByVal z As String) As Boolean

        ' boolean array for writing to SRV and KCP
        Dim pointArray() As Boolean = {True, True, True, True}
        Dim errOccurred As Boolean = False
        Dim warnOccurred As Boolean = False

        ' pointArray holds, in order: SRV points, SRV chains, KCP points, KCP chains. All four
        ' stay True without the form.
        If (WindowsFormEnabled) Then
            pointArray(0) = frmMain.CheckBoxSRVPoints.Checked
            pointArray(1) = frmMain.CheckBoxSRVChains.Checked
            pointArray(2) = frmMain.CheckBoxKCPPoints.Checked
            pointArray(3) = frmMain.CheckBoxKCPChains.Checked
            frmMain.ToolStripProgressBar1.PerformStep()
        End If

        ' Variables for points and chains
        Dim points As New SortedList
        ' Keyed by point name, so the first point with a given name wins and later ones only draw
        ' a warning.
        Dim point As PointValue = Nothing

        ' Sort out points
        If Not lxml.CgPoints Is Nothing Then
            For Each CgPts As LandXMLNamespace.LandXMLCgPoints In lxml.CgPoints
                If Not CgPts Is Nothing Then
                    If Not CgPts.CgPoint Is Nothing Then
                        For Each CgPt As LandXMLNamespace.LandXMLCgPointsCgPoint In CgPts.CgPoint
                            If Not CgPt Is Nothing Then
                                Try
                                    If Not CgPt.pointGeometry Is Nothing Then
                                        ' PointValue receives the value with runs of spaces
                                        ' collapsed and derives Status and Coors from it. The
                                        ' cases below treat Normal3pt as three values, Normal2pt
                                        ' as two, Warning as one and Error as none.
                                        point = New PointValue(CgPt.name, Compress(CgPt.Value))
                                        ' Only the first letter of pointGeometry and DTMAttribute
                                        ' is kept. An empty value, or a missing DTMAttribute,
                                        ' makes Substring throw, so the point is logged as failed
                                        ' and left out of the list.
                                        point.Geometry = CgPt.pointGeometry.Substring(0, 1).ToUpper
                                        point.Attribute = CgPt.DTMAttribute.Substring(0, 1).ToUpper
                                        point.Zone = CgPt.zoneNumber
                                        point.Desc = CgPt.desc
                                        point.Code = CgPt.code
                                        ' The SRV point line holds the geometry letter, attribute
                                        ' letter, zone, coordinates, code, name and description,
                                        ' separated by spaces.
                                        point.Command = point.Geometry + " "
                                        point.Command += point.Attribute + " "
                                        point.Command += point.Zone + " "
                                        Select Case point.Status
                                            Case PointValue.PointStatus.Normal2pt
                                                ' Coors(1) is written before Coors(0), matching the
                                                ' KCP XC/YC order and the INP stage's N for
                                                ' Coors(0). For example, the value "5000.0 2000.0"
                                                ' with z "10" gives "2000.0  5000.0 10 ", with two
                                                ' spaces between the coordinates.
                                                point.Command += point.Coors(1) + "  " + point.Coors(0) + " " + z
                                                If z <> "" Then point.Command += " " 'add space only if z <> ""
                                            Case PointValue.PointStatus.Normal3pt
                                                point.Command += point.Coors(1) + " " + point.Coors(0) + " " + point.Coors(2) + " "
                                            Case PointValue.PointStatus.Warning
                                                ' A single value is written on its own; the INP
                                                ' stage writes the same value as an elevation.
                                                point.Command += point.Coors(0) + " "
                                                wlog.WriteLine(" WARNING: Point " + CgPt.name + " contains a SINGLE value for coordinate data.")
                                                warnOccurred = True
                                            ' Error points get no coordinates but still receive
                                            ' the trailing fields and are added to the list, so
                                            ' chains can find and report them.
                                            Case PointValue.PointStatus.Error
                                                wlog.WriteLine(" ERROR: Point " + CgPt.name + " contains a NO values for coordinate data.")
                                                errOccurred = True
                                        End Select

                                        ' Add optional point information to end of Point command
                                        If CgPt.code Is Nothing Then
                                            ' A missing code is written as -1, keeping the name
                                            ' and description in the same field positions.
                                            point.Command += "-1 "
                                        Else
                                            point.Command += CgPt.code + " "
                                        End If
                                        point.Command += CgPt.name + " "
                                        point.Command += CgPt.desc

                                        ' Add point to list
                                        If Not points.Contains(CgPt.name) Then
                                            ' Duplicates are not overwritten: the first point
                                            ' keeps its command, and later ones are dropped with a
                                            ' warning.
                                            points.Add(CgPt.name, point)
                                        Else
                                            wlog.WriteLine(" WARNING: Duplicate point entry for " + CgPt.name + ".")
                                            warnOccurred = True
                                        End If
                                    Else
                                        ' A point with no pointGeometry is skipped entirely, so
                                        ' any chain naming it logs an undefined point.
                                        wlog.WriteLine(" WARNING: Geometry value missing for Point " + CgPt.name + ".")
                                        warnOccurred = True
                                    End If

                                Catch ex As Exception
                                    wlog.WriteLine(" FAILED: Could not process point " + CgPt.name + ". Reason: " + ex.Message)
                                    errOccurred = True
                                End Try
                            End If
                        Next
                    End If
                End If
            Next
        End If

        ' Write point information to SRV and KCP
        If (WindowsFormEnabled) Then frmMain.ToolStripProgressBar1.PerformStep()
        If (pointArray(0) Or pointArray(1)) Then wlog.WriteLine("Converting to CAiCE SRV - " + fout_SRV + vbLf)
        ' Both files are created or overwritten even when their checkboxes are cleared. A disabled
        ' SRV stays empty, and a disabled KCP holds only the end marker.
        Using wSRV As New System.IO.StreamWriter(fout_SRV, False)
            If (pointArray(2) Or pointArray(3)) Then wlog.WriteLine("Converting to CAiCE KCP - " + fout_KCP + vbLf)
            Using wKCP As New System.IO.StreamWriter(fout_KCP, False)
                ' Points come out in SortedList key order, not input order. Names compare as
                ' strings, so "10" precedes "2".
                For Each de As DictionaryEntry In points
                    Try
                        point = de.Value

                        ' Write point line command to SRV file
                        If pointArray(0) Then
                            ' Error points are logged a second time here and left out of SRV;
                            ' warning points are written and warned about again.
                            Select Case point.Status
                                Case PointValue.PointStatus.Normal2pt, PointValue.PointStatus.Normal3pt
                                    wSRV.WriteLine(point.Command)

                                Case PointValue.PointStatus.Warning
                                    wSRV.WriteLine(point.Command)
                                    wlog.WriteLine(" WARNING: Point " + point.Name + " contains a SINGLE value for coordinate data.")
                                    warnOccurred = True

                                Case PointValue.PointStatus.Error
                                    wlog.WriteLine(" ERROR: Point " + point.Name + " contains NO values for coordinate data.")
                                    errOccurred = True
                            End Select
                        End If

                        ' Write point information to KCP
                        If pointArray(2) Then

                            wKCP.WriteLine("*** SURVEY POINT ***")
                            wKCP.WriteLine("PN: " + point.Name)

                            ' Three-value points give XC, YC and ZC, and two-value points omit ZC.
                            ' Single-value and error points get zeros for all three, so a lone
                            ' value is not carried into KCP.
                            If point.Status = PointValue.PointStatus.Normal3pt Then
                                wKCP.WriteLine("XC: " + point.Coors(1))
                                wKCP.WriteLine("YC: " + point.Coors(0))
                                wKCP.WriteLine("ZC: " + point.Coors(2))
                            ElseIf point.Status = PointValue.PointStatus.Normal2pt Then
                                wKCP.WriteLine("XC: " + point.Coors(1))
                                wKCP.WriteLine("YC: " + point.Coors(0))
                            Else
                                wKCP.WriteLine("XC: 0.0")
                                wKCP.WriteLine("YC: 0.0")
                                wKCP.WriteLine("ZC: 0.0")
                            End If

                            ' Optional fields are written only when non-blank; JN and AN are
                            ' written as 0 for every point.
                            If Trim(point.Zone) <> "" Then wKCP.WriteLine("ZN: " + point.Zone)
                            wKCP.WriteLine("JN: 0")
                            If Trim(point.Attribute) <> "" Then wKCP.WriteLine("AT: " + point.Attribute)
                            If Trim(point.Geometry) <> "" Then wKCP.WriteLine("GM: " + point.Geometry)
                            If Trim(point.Code) <> "" Then wKCP.WriteLine("FC: " + point.Code)
                            wKCP.WriteLine("AN: 0")
                            ' CM and PD are never assigned in this module, so whatever PointValue
                            ' holds decides whether they appear.
                            If Trim(point.CM) <> "" Then wKCP.WriteLine("CM: " + Trim(point.CM))
                            If Trim(point.PD) <> "" Then wKCP.WriteLine("PD: " + Trim(point.PD))

                        End If

                    Catch ex As Exception
                        wlog.WriteLine(" FAILED: Could not process point data for " & de.Key & ". Reason: " & ex.Message)
                        errOccurred = True

                    End Try
                Next

                ' Variables for CAiCE chain mapping
                If WindowsFormEnabled Then frmMain.ToolStripProgressBar1.PerformStep()
                ' Hold the current segment's code, formatted station and attribute letter while a
                ' BEGIN line is built.
                Dim statCode As String = ""
                Dim staStr As String = ""
                Dim attrStr As String = ""
                Dim schn As PointValue.SurveyChain

                ' Process Plan Features /////////////////////////////////////////////////////////////////

                If pointArray(3) Or pointArray(1) Then
                    ' Chains are processed if either SRV or KCP chains are wanted; with no
                    ' PlanFeatures at all, only a warning is added.
                    If Not lxml.PlanFeatures Is Nothing Then
                        Try
                            For Each XMLPlanFeatures As LandXMLNamespace.LandXMLPlanFeatures In lxml.PlanFeatures
                                ' Last chain name handled in this collection. "..." means no
                                ' segment has run yet, and it resets for each PlanFeatures
                                ' collection.
                                Dim pfcode As String = "..."
                                For Each XMLFeatCode As LandXMLNamespace.LandXMLPlanFeaturesPlanFeature In XMLPlanFeatures.PlanFeature
                                    Try
                                        ' Set once any segment refers to a listed point. Being per
                                        ' feature, it stays set for later segments of the same
                                        ' feature.
                                        Dim PointWritten As Boolean = False
                                        Dim bucket As New PointValue.DCBucket
                                        ' The feature description, its field note after a tab, and
                                        ' each segment's description are accumulated in that
                                        ' order; the bucket's Descriptions and Comments later feed
                                        ' the KCP chain.
                                        bucket.Concatenate(XMLFeatCode.desc)
                                        bucket.Concatenate(vbTab + XMLFeatCode.FieldNote)

                                        ' Chain name
                                        schn = New PointValue.SurveyChain(XMLFeatCode.name)

                                        ' Chain geometry
                                        If Not XMLFeatCode.CoordGeom Is Nothing AndAlso XMLFeatCode.CoordGeom.Length > 0 Then

                                            ' Each CoordGeom entry is one segment and produces its
                                            ' own BEGIN to END block for SRV.
                                            Dim plancg As LandXMLNamespace.LandXMLPlanFeaturesPlanFeatureCoordGeomChain
                                            For Each plancg In XMLFeatCode.CoordGeom

                                                statCode = Trim(plancg.code)
                                                ' Trim turns a missing code into "", so both missing
                                                ' and blank codes become -1, as for points.
                                                If statCode = "" Then statCode = "-1"

                                                ' Val reads the leading number and Format pads it to
                                                ' four decimals, so "1250.5" becomes "1250.5000";
                                                ' text with no leading number gives "0.0000".
                                                staStr = Format(Val(plancg.station), "0.0000")
                                                ' As for points, an empty or missing DTMAttribute
                                                ' throws, and the rest of this feature is logged as
                                                ' failed.
                                                attrStr = plancg.DTMAttribute.Substring(0, 1).ToUpper

                                                bucket.Concatenate(plancg.desc)

                                                Dim chainTxt As New List(Of String)
                                                ' The BEGIN line holds the name, attribute, zone,
                                                ' station, code and segment description; point lines
                                                ' follow, and END closes the block.
                                                chainTxt.Add("BEGIN " + XMLFeatCode.name + " " + attrStr + " " + plancg.zone + " " + staStr + " " + statCode + " " + plancg.desc)

                                                ' if new chain name, reset sta, zone, attr, code
                                                If (StrComp(pfcode, Trim(XMLFeatCode.name), CompareMethod.Text) <> 0) Then
                                                    schn.Sta = staStr
                                                    schn.Zone = plancg.zone
                                                    schn.Attr = attrStr
                                                    schn.Code = statCode

                                                End If

                                                ' Adds one entry per segment: the point names as
                                                ' rebuilt by Condense, with spaces turned into
                                                ' commas.
                                                schn.Points.Add(Condense(Compress(plancg.Value)).Replace(" ", ","))
                                                pfcode = Trim(XMLFeatCode.name)

                                                ' Splitting the compressed value gives one name per
                                                ' point. An empty value yields one blank name, which
                                                ' is logged as an empty partial chain.
                                                Dim chainpts() As String = Split(Compress(plancg.Value), " ")
                                                Dim pt As String
                                                For Each pt In chainpts
                                                    Try
                                                        If points.Contains(pt) Then
                                                            point = points(pt)
                                                            Select Case point.Status
                                                                Case PointValue.PointStatus.Error
                                                                    wlog.WriteLine(" ERROR: Point " + pt + " in Chain " + XMLFeatCode.name + " has no xy coordinates defined.")
                                                                    errOccurred = True

                                                                ' A single-value point is logged as an error here,
                                                                ' unlike in the point pass, and its command is still
                                                                ' added to the chain.
                                                                Case PointValue.PointStatus.Warning
                                                                    wlog.WriteLine(" ERROR: Point " + pt + " in Chain " + XMLFeatCode.name + " has only elevation defined.")
                                                                    errOccurred = True
                                                            End Select
                                                            chainTxt.Add(point.Command)
                                                            PointWritten = True

                                                        Else
                                                            ' Unknown or blank names add nothing to chainTxt;
                                                            ' the block is still written if the feature has
                                                            ' found any listed point.
                                                            If Trim(pt) = "" Then
                                                                wlog.WriteLine(" ERROR: Empty partial chain. Chain " + XMLFeatCode.name + " may be incomplete.")
                                                            Else
                                                                wlog.WriteLine(" ERROR: Point " + pt + " in chain is not defined. Chain " + XMLFeatCode.name + " will not be output.")
                                                            End If
                                                            errOccurred = True
                                                        End If

                                                    Catch ex As Exception
                                                        wlog.WriteLine(" FAILED: Point " + pt + " is invalid or missing. Reason: " + ex.Message)
                                                        errOccurred = True
                                                    End Try
                                                Next

                                                chainTxt.Add("END")

                                                ' Write chain information to SRV file
                                                If PointWritten And pointArray(1) Then
                                                    ' A block is written only if SRV chains are on and
                                                    ' this feature has found a point so far. Because
                                                    ' PointWritten carries over, a later segment with no
                                                    ' listed points still writes BEGIN and END.
                                                    For Each txt As String In chainTxt
                                                        wSRV.WriteLine(txt)
                                                    Next
                                                End If
                                            Next
                                        Else
                                            ' PointWritten stays False for such a feature, so
                                            ' nothing reaches KCP for it.
                                            wlog.WriteLine(" ERROR: No Geometry is defined for chain " + XMLFeatCode.name + " and chain will not be output.")
                                        End If

                                        ' Skipped until some segment in this collection has run;
                                        ' the description and comments are copied only when
                                        ' non-empty.
                                        If pfcode <> "..." Then
                                            If bucket.Descriptions <> "" Then schn.Description = bucket.Descriptions
                                            If bucket.Comments <> "" Then schn.Comments = bucket.Comments
                                            If PointWritten And pointArray(3) Then
                                                ' One KCP chain record per feature, written after
                                                ' all of its segments.
                                                schn.Write(wKCP)
                                            End If
                                        End If

                                    Catch ex As Exception
                                        wlog.WriteLine(" FAILED: Could not process chain geometry for " + XMLFeatCode.name + ". Reason: " + ex.Message)
                                        errOccurred = True
                                    End Try
                                Next

                            Next
                        Catch ex As Exception
                            wlog.WriteLine(" FAILED: Could not process LandXML Plan Features. Reason: " + ex.Message)
                            errOccurred = True
                        End Try

                    Else
                        ' Logged only when chains were requested.
                        wlog.WriteLine(" WARNING: No Plan Features found in data.")
                        warnOccurred = True

                    End If
                End If

                ' End Process Plan Features /////////////////////////////////////////////////////////////////
                wKCP.WriteLine("*** END ***")
                ' The end marker just above is written whatever the KCP options were.
                wKCP.Close()
            End Using

            wSRV.Close()

        End Using

        ' A blank log line separates this stage's messages from the next stage's.
        If errOccurred Or warnOccurred Then wlog.WriteLine("")

        Return errOccurred
    End Function

    ''' <summary>
    ''' Writes the INP file from lxml. Unlike the SRV/KCP stage, point commands are written as soon
    ''' as they parse, in input order. Chains follow, each as one STO SUR CHA command that
    ''' SplitCommand breaks into lines. Returns True if any error was logged.
    ''' </summary>
    Private Function Convert2GEOPAK(ByVal fout_INP As String, ByVal wlog As System.IO.StreamWriter) As Boolean
        Dim errOccurred As Boolean = False
        Dim warnOccurred As Boolean = False
        Dim pointsToInp As Boolean = True
        Dim chainsToInp As Boolean = True

        wlog.WriteLine("Converting to GEOPAK - " + fout_INP + vbLf)
        Using wINP As New IO.StreamWriter(fout_INP, False)
            Dim storesurfStr As String
            ' Derived from the output file name, so every point and chain command in one file
            ' carries the same RUN value.
            Dim runStr As String = getRunname(fout_INP)

            If (WindowsFormEnabled) Then
                pointsToInp = frmMain.CheckBoxINPPoints.Checked
                chainsToInp = frmMain.CheckBoxINPChains.Checked
                frmMain.ToolStripProgressBar1.PerformStep()
            End If

            ' Variables for points and chains
            Dim points As New SortedList
            Dim point As PointValue = Nothing

            ' Sort out points
            If Not lxml.CgPoints Is Nothing Then
                For Each CgPts As LandXMLNamespace.LandXMLCgPoints In lxml.CgPoints
                    If Not CgPts Is Nothing Then
                        If Not CgPts.CgPoint Is Nothing Then
                            For Each CgPt As LandXMLNamespace.LandXMLCgPointsCgPoint In CgPts.CgPoint
                                If Not CgPt Is Nothing Then
                                    Try
                                        If Not CgPt.pointGeometry Is Nothing Then
                                            point = New PointValue(CgPt.name, Compress(CgPt.Value))
                                            ' For example, point P1 with value "5000 2000 10",
                                            ' zone 1, geometry "point" and attribute "R" gives
                                            ' "STORE POINT P1 N 5000 E 2000 EL 10 RUN MYRUN ZONE 1
                                            ' GEOMETRY POINT ATTR R ", plus FEATURE and DESC when
                                            ' present.
                                            point.Command = "STORE POINT " + CgPt.name + " "
                                            Select Case point.Status
                                                Case PointValue.PointStatus.Normal2pt
                                                    point.Command += "N " + point.Coors(0) + " E " + point.Coors(1) + " "
                                                Case PointValue.PointStatus.Normal3pt
                                                    point.Command += "N " + point.Coors(0) + " E " + point.Coors(1) + " EL " + point.Coors(2) + " "

                                                ' A lone value is written as the elevation.
                                                Case PointValue.PointStatus.Warning
                                                    point.Command += "EL " + point.Coors(0) + " "
                                                    wlog.WriteLine(" WARNING: Point " + CgPt.name + " contains a SINGLE value for coordinate data.")
                                                    warnOccurred = True
                                                Case PointValue.PointStatus.Error
                                                    wlog.WriteLine(" ERROR: Point " + CgPt.name + " contains a NO values for coordinate data.")
                                                    errOccurred = True
                                            End Select
                                            ' Zone and geometry are written in full, with geometry
                                            ' upper-cased, unlike the one-letter geometry on SRV
                                            ' lines.
                                            point.Command += "RUN " + runStr + " "
                                            point.Command += "ZONE " + CgPt.zoneNumber + " "
                                            point.Command += "GEOMETRY " + CgPt.pointGeometry.ToUpper + " "
                                            point.Command += "ATTR " + CgPt.DTMAttribute.Substring(0, 1).ToUpper + " "
                                            If Not CgPt.code Is Nothing Then point.Command += "FEATURE " + CgPt.code + " "
                                            ' The description is quoted to keep its spaces in one
                                            ' field, but SplitCommand splits on every space and
                                            ' may still break inside it.
                                            If Not CgPt.desc Is Nothing Then point.Command += "DESC """ + CgPt.desc + """ "

                                            ' Add point to list
                                            If Not points.Contains(CgPt.name) Then
                                                ' The list is filled even when points are not
                                                ' written, because chains below check names against
                                                ' it; duplicates never reach the file.
                                                points.Add(CgPt.name, point)
                                                If pointsToInp Then
                                                    Dim cmdlist As List(Of String) = SplitCommand(point.Command)
                                                    For Each cmd As String In cmdlist
                                                        wINP.WriteLine(cmd)
                                                    Next
                                                End If
                                            Else
                                                wlog.WriteLine(" WARNING: Duplicate point entry for " + CgPt.name + ".")
                                                warnOccurred = True
                                            End If
                                        Else
                                            wlog.WriteLine(" WARNING: Geometry value missing for Point " + CgPt.name + ".")
                                            warnOccurred = True
                                        End If

                                    Catch ex As Exception
                                        wlog.WriteLine(" FAILED: Could not process point " + CgPt.name + ". Reason: " + ex.Message)
                                        errOccurred = True
                                    End Try
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            If (WindowsFormEnabled) Then frmMain.ToolStripProgressBar1.PerformStep()

            ' Variables for GEOPAK chain mapping
            Dim statCode As String = ""
            Dim staStr As String = ""
            storesurfStr = ""
            ' Process Plan Features /////////////////////////////////////////////////////////////////

            If chainsToInp Then

                If Not lxml.PlanFeatures Is Nothing Then
                    For Each XMLPlanFeatures As LandXMLNamespace.LandXMLPlanFeatures In lxml.PlanFeatures
                        For Each XMLFeatCode As LandXMLNamespace.LandXMLPlanFeaturesPlanFeature In XMLPlanFeatures.PlanFeature

                            Try

                                ' The same description accumulation as in the SRV/KCP stage; here
                                ' the result fills the DESC field of the final command.
                                Dim bucket As New PointValue.DCBucket
                                bucket.Concatenate(XMLFeatCode.desc)
                                bucket.Concatenate(vbTab + XMLFeatCode.FieldNote)

                                ' Chain start string
                                storesurfStr = "STO SUR CHA " + XMLFeatCode.name + " "

                                ' The whole chain becomes one command: each segment's point names
                                ' in order, a GAP after every segment but the last, then RUN,
                                ' ATTR, ZONE, FEATURE and DESC taken from the last segment. For
                                ' example, segments "1 2 3" and "4 5" give "STO SUR CHA C1 1 2 3
                                ' GAP 4 5 RUN ...".
                                If Not XMLFeatCode.CoordGeom Is Nothing AndAlso XMLFeatCode.CoordGeom.Length > 0 Then
                                    Try
                                        Dim plancg As LandXMLNamespace.LandXMLPlanFeaturesPlanFeatureCoordGeomChain
                                        For i = 0 To XMLFeatCode.CoordGeom.Length - 1
                                            plancg = XMLFeatCode.CoordGeom(i)
                                            statCode = Trim(plancg.code)
                                            If statCode Is Nothing Then statCode = "-1"
                                            staStr = Format(Val(plancg.station), "0.0000")
                                            bucket.Concatenate(plancg.desc)

                                            ' An empty segment splits to a single blank name,
                                            ' which is logged but adds nothing, not even its GAP.
                                            Dim chainpts() As String = Split(Compress(plancg.Value), " ")
                                            For ptnt = 0 To chainpts.Length - 1
                                                If Not points.Contains(chainpts(ptnt)) Then
                                                    If Trim(chainpts(ptnt)) = "" Then
                                                        wlog.WriteLine(" ERROR: Empty partial chain. Chain " + XMLFeatCode.name + " may be incomplete.")
                                                    Else
                                                        wlog.WriteLine(" ERROR: Point " + chainpts(ptnt) + " in chain is not defined.")
                                                        wlog.WriteLine(" ERROR: Point(s) in chain are not defined, chain " + XMLFeatCode.name + " will not be output.")
                                                        errOccurred = True
                                                        ' One undefined name abandons the whole chain: the
                                                        ' jump skips the final command, so nothing for this
                                                        ' feature reaches the file.
                                                        GoTo NextFeatureCode
                                                    End If
                                                    errOccurred = True
                                                ElseIf ptnt = chainpts.Length - 1 Then
                                                    If i = XMLFeatCode.CoordGeom.Length - 1 Then
                                                        storesurfStr += chainpts(ptnt) + " "
                                                    Else
                                                        storesurfStr += chainpts(ptnt) + " GAP "
                                                    End If
                                                Else
                                                    storesurfStr += chainpts(ptnt) + " "
                                                End If
                                            Next
                                            If i = XMLFeatCode.CoordGeom.Length - 1 Then
                                                storesurfStr += "RUN " + runStr + " ATTR " + plancg.DTMAttribute.Substring(0, 1).ToUpper + " ZONE " + plancg.zone + " FEATURE " + plancg.code + " DESC "
                                                ' Quotes are added only when the bucket has text;
                                                ' with neither descriptions nor comments, DESC is
                                                ' left without a value.
                                                If bucket.Descriptions <> "" Or bucket.Comments <> "" Then storesurfStr += """"
                                                If bucket.Descriptions <> "" Then storesurfStr += bucket.Descriptions
                                                If bucket.Comments <> "" Then storesurfStr += (vbTab)
                                                If bucket.Comments <> "" Then storesurfStr += bucket.Comments
                                                If bucket.Descriptions <> "" Or bucket.Comments <> "" Then storesurfStr += """"
                                                ' Written only after the last segment, so a chain
                                                ' that throws partway writes nothing.
                                                Dim cmdlist As List(Of String) = SplitCommand(storesurfStr)
                                                For Each cmd As String In cmdlist
                                                    wINP.WriteLine(cmd)
                                                Next
                                            End If
                                        Next
                                    Catch ex As Exception
                                        wlog.WriteLine(" FAILED: Could not store partial chain data for " + XMLFeatCode.name + ". Reason: " + ex.Message)
                                        errOccurred = True
                                    End Try
                                Else
                                    wlog.WriteLine(" ERROR: Missing chain parameters for chain " + XMLFeatCode.name)
                                    errOccurred = True
                                End If
                            Catch ex As Exception
                                wlog.WriteLine(" FAILED: Could not process chain geometry for " + XMLFeatCode.name + ". Reason: " + ex.Message)
                                errOccurred = True
                            End Try
' Target of the jump above; control goes straight on to the next feature.
NextFeatureCode:
                        Next
                    Next
                Else
                    wlog.WriteLine(" WARNING: No Plan Features found in data.")
                    warnOccurred = True
                End If
            End If
            ' End Process Plan Features /////////////////////////////////////////////////////////////////
            wINP.Close()
        End Using

        If errOccurred Or warnOccurred Then wlog.WriteLine("")

        ' As in the SRV/KCP stage, warnings alone return False.
        Return errOccurred
    End Function

    ''' <summary>
    ''' Breaks a command into lines. Words are packed while a line stays at most 254 characters, and
    ''' every line but the last ends with "-" after its trailing space.
    ''' </summary>
    Private Function SplitCommand(ByVal command As String) As List(Of String)
        Dim outstr As String = ""
        Dim vals() As String = Split(command, " ")
        Dim cmdlist As New List(Of String)
        Dim pt As String
        For Each pt In vals
            ' A word is added while the current length plus the word's length is under 254, and
            ' the space added after it brings the line to at most 254. At 250 characters a
            ' 3-character word fits, making 254, while a 4-character word starts a new line.
            If outstr.Length + pt.Length < 254 Then
                outstr += pt + " "
            Else
                ' A word of 254 or more characters at the start of a line produces a line holding
                ' only "-", and the word then sits alone on the next line.
                cmdlist.Add(outstr + "-")
                outstr = pt + " "
            End If
        Next
        ' The last line is trimmed and has no "-"; an empty command yields one empty line.
        cmdlist.Add(Trim(outstr))
        Return cmdlist
    End Function

    ''' <summary>
    ''' Turns a path into a run name: the file name without extension, with spaces removed, cut to
    ''' eight characters. For example, "My Survey File.inp" gives "MySurvey".
    ''' </summary>
    Private Function getRunname(ByVal filespec As String) As String
        Dim fn1 As String = System.IO.Path.GetFileNameWithoutExtension(filespec)
        Dim memberStr As String = "RUN1"
        Dim sln As Integer = 0
        Try
            memberStr = fn1.Replace(" ", "")
            sln = memberStr.Length
            If sln > 8 Then sln = 8
            memberStr = memberStr.Substring(0, sln)
        Catch ex As Exception
            ' A failure such as a Nothing file name falls back to RUN1, while a name that is empty
            ' after removing spaces returns an empty string.
            memberStr = "RUN1"
        End Try
        Return memberStr
    End Function

    ''' <summary>
    ''' Collapses runs of spaces to one and trims the ends, so "  10   11 12 " gives "10 11 12".
    ''' Only spaces count as separators, and s1 itself is not changed. On an exception the input is
    ''' returned as is.
    ''' </summary>
    Function Compress(ByRef s1 As String) As String
        Dim returnStr As String = ""
        Try
            Dim ws() As String = Split(s1, " ")
            Dim w As String
            For Each w In ws
                If w <> "" Then returnStr = returnStr + w + " "
            Next
            Return Trim(returnStr)
        Catch ex As Exception
            Return s1
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds a space-separated list of point names as ranges through PointValue.ChainRange. Each
    ''' word is offered to the current range, and when Break returns True the range so far is
    ''' emitted and a new one starts from that word. Ranges are joined by single spaces and trimmed;
    ''' on an exception the input is returned unchanged.
    ''' </summary>
    Function Condense(ByRef s1 As String) As String
        Dim returnStr As String = ""
        Try
            Dim ws() As String = Split(s1, " ")
            ' The first range is built without a word, and its Range is emitted at the first break
            ' only if it is non-blank.
            Dim cr As New PointValue.ChainRange
            For Each w In ws
                If (cr.Break(w)) Then
                    If cr.Range <> "" Then returnStr += cr.Range + " "
                    cr = New PointValue.ChainRange(w)
                End If
            Next
            ' The last range is appended after the loop, since inside it a range is emitted only
            ' on a break.
            returnStr += cr.Range

            Return Trim(returnStr)
        Catch ex As Exception
            Return s1
        End Try
    End Function

End Module
