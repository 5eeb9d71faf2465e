Option Explicit On
Option Strict On

Imports System.Reflection
Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Collects the input and output paths and options, runs Convert, and shows the input, outputs and
''' log in browser tabs.
''' </summary>
Public Class frmLandXMLConvert
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by each run and shown when the log tab is selected.
    ''' </summary>
    Dim Logfile As String = ""
    ''' <summary>
    ''' Kept current by TextBoxInput_TextChanged. The checkbox handlers read it so they never enable
    ''' a field while the input is missing.
    ''' </summary>
    Dim InputExists As Boolean = False

    Private Sub frmLandXMLConvert_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The resource name is the root namespace plus the file name. Renaming either breaks this
        ' lookup.
        WebBrowserAbout.DocumentStream = Assembly.GetAssembly(Me.GetType).GetManifestResourceStream("LandXMLConvert.HTMLPageHelp.htm")
        TextBoxOutSRV.Enabled = False
        TextBoxOutINP.Enabled = False
        TextBoxOutKCP.Enabled = False
        ButtonOutputFileSRV.Enabled = False
        ButtonOutputFileINP.Enabled = False
        ButtonOutputFileKCP.Enabled = False
        ButtonSetINP.Enabled = False
        ButtonSetSRV.Enabled = False
        ButtonSetKCP.Enabled = False
        CheckBoxINPChains.Enabled = False
        CheckBoxINPPoints.Enabled = False
        CheckBoxKCPChains.Enabled = False
        CheckBoxKCPPoints.Enabled = False
        CheckBoxSRVChains.Enabled = False
        CheckBoxSRVPoints.Enabled = False
        CheckBoxXMLChains.Enabled = False
        CheckBoxXMLPoints.Enabled = False
        ButtonProcess.Enabled = False
        Dim ver As String

        Dim arrVersion(4) As String
        'Each portion of the version
        arrVersion(0) = My.Application.Info.Version.Major.ToString
        arrVersion(1) = "."
        arrVersion(2) = My.Application.Info.Version.Minor.ToString
        arrVersion(3) = "."
        arrVersion(4) = My.Application.Info.Version.Build.ToString
        'Finally we assign this to our version variable.
        ver = String.Concat(arrVersion)
        Me.Text = String.Concat(New String() {Me.Text, " ", ver, " ", My.Application.Info.Copyright})
        ComboBoxGroupBy.Items.Clear()
        ' Process casts SelectedItem to GroupBy, so this list must hold only GroupBy values. Index
        ' 0 makes Code the default.
        ComboBoxGroupBy.DataSource = New Object() {GroupBy.Code, GroupBy.Name, GroupBy.Role, GroupBy.Zone}
        ComboBoxGroupBy.DisplayMember = CStr(GroupBy.Code)
        ComboBoxGroupBy.SelectedIndex = 0
    End Sub

    Private Sub ButtonInputFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInputFile.Click
        With OpenFileDialog1
            .FileName = TextBoxInput.Text
            ' Only an existing file can be picked, which matches the rule that output controls
            ' unlock only when the input exists.
            .CheckFileExists = True
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Assign to the text box
                TextBoxInput.Text = .FileName ' Set the filename to the text box
                ' Browsing to an input always replaces all four output paths. For example,
                ' C:\a\b.xml gives C:\a\b.srv, C:\a\b.inp, C:\a\b.kcp and C:\a\b_Grouped.xml.
                TextBoxOutSRV.Text = Path.Combine(Path.GetDirectoryName(.FileName), Path.GetFileNameWithoutExtension(.FileName)) + ".srv"
                TextBoxOutINP.Text = Path.Combine(Path.GetDirectoryName(.FileName), Path.GetFileNameWithoutExtension(.FileName)) + ".inp"
                TextBoxOutKCP.Text = Path.Combine(Path.GetDirectoryName(.FileName), Path.GetFileNameWithoutExtension(.FileName)) + ".kcp"
                TextBoxOutXML.Text = Path.Combine(Path.GetDirectoryName(.FileName), Path.GetFileNameWithoutExtension(.FileName)) + "_Grouped.xml"
                ToolStripStatusLabel1.Text = "Ready"
            End If
        End With
    End Sub

    Private Sub ButtonOutputFileSRV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutputFileSRV.Click
        With SaveFileDialog1
            .FileName = TextBoxOutSRV.Text
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Assign to the text box
                TextBoxOutSRV.Text = .FileName ' Set the filename to the text box
            End If
        End With
    End Sub

    Private Sub ButtonOutputFileKCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutputFileKCP.Click
        With SaveFileDialog4
            .FileName = TextBoxOutKCP.Text
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Assign to the text box
                TextBoxOutKCP.Text = .FileName ' Set the filename to the text box
            End If
        End With
    End Sub

    Private Sub ButtonOutputFileINP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutputFileINP.Click
        With SaveFileDialog2
            .FileName = TextBoxOutINP.Text
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Assign to the text box
                TextBoxOutINP.Text = .FileName ' Set the filename to the text box
            End If
        End With
    End Sub

    Private Sub ButtonOutputFileXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutputFileXML.Click
        With SaveFileDialog3
            .FileName = TextBoxOutXML.Text
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Assign to the text box
                TextBoxOutXML.Text = .FileName ' Set the filename to the text box
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the default path only from an existing input. FileInfo throws on malformed path
    ''' text, which the Catch reports.
    ''' </summary>
    Private Sub ButtonSetSRV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetSRV.Click
        Try
            Dim fi As New FileInfo(TextBoxInput.Text)
            If fi.Exists Then
                TextBoxOutSRV.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + ".srv"
            Else
                ToolStripStatusLabel1.Text = "Input file does not exist."
            End If
        Catch fe As Exception
            ' Let the user know what went wrong.
            ToolStripStatusLabel1.Text = "Input file path is invalid. Reason: " & fe.Message
        End Try

    End Sub

    Private Sub ButtonSetKCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetKCP.Click
        Try
            Dim fi As New FileInfo(TextBoxInput.Text)
            If fi.Exists Then
                TextBoxOutKCP.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + ".kcp"
            Else
                ToolStripStatusLabel1.Text = "Input file does not exist."
            End If
        Catch fe As Exception
            ' Let the user know what went wrong.
            ToolStripStatusLabel1.Text = "Input file path is invalid. Reason: " & fe.Message
        End Try

    End Sub

    Private Sub ButtonSetINP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetINP.Click
        Try
            Dim fi As New FileInfo(TextBoxInput.Text)
            If fi.Exists Then
                TextBoxOutINP.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + ".inp"
            Else
                ToolStripStatusLabel1.Text = "Input file does not exist."
            End If
        Catch fe As Exception
            ' Let the user know what went wrong.
            ToolStripStatusLabel1.Text = "Input file path is invalid. Reason: " & fe.Message
        End Try

    End Sub

    Private Sub ButtonSetXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetXML.Click
        Try
            Dim fi As New FileInfo(TextBoxInput.Text)
            If fi.Exists Then
                TextBoxOutXML.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + "_Grouped.xml"
            Else
                ToolStripStatusLabel1.Text = "Input file does not exist."
            End If
        Catch fe As Exception
            ' Let the user know what went wrong.
            ToolStripStatusLabel1.Text = "Input file path is invalid. Reason: " & fe.Message
        End Try

    End Sub

    ''' <summary>
    ''' Every dependent control is disabled first, then re-enabled only when the typed path names an
    ''' existing file. A malformed path throws inside FileInfo and leaves them all disabled.
    ''' </summary>
    Private Sub TextBoxInput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInput.TextChanged
        TextBoxOutSRV.Enabled = False
        TextBoxOutINP.Enabled = False
        TextBoxOutXML.Enabled = False
        TextBoxOutKCP.Enabled = False
        TextBoxDefaultZ.Enabled = False
        ButtonOutputFileSRV.Enabled = False
        ButtonOutputFileINP.Enabled = False
        ButtonOutputFileXML.Enabled = False
        ButtonOutputFileKCP.Enabled = False
        ButtonSetINP.Enabled = False
        ButtonSetSRV.Enabled = False
        ButtonSetXML.Enabled = False
        ButtonSetKCP.Enabled = False
        CheckBoxINPChains.Enabled = False
        CheckBoxINPPoints.Enabled = False
        CheckBoxKCPChains.Enabled = False
        CheckBoxKCPPoints.Enabled = False
        CheckBoxSRVChains.Enabled = False
        CheckBoxSRVPoints.Enabled = False
        CheckBoxXMLChains.Enabled = False
        CheckBoxXMLPoints.Enabled = False
        ButtonProcess.Enabled = False
        CheckBoxDefaultZ.Enabled = False
        CheckBoxOrderBy.Enabled = False
        ComboBoxGroupBy.Enabled = False
        Try
            Dim fi As New FileInfo(TextBoxInput.Text)
            InputExists = fi.Exists
            If InputExists Then
                TextBoxOutSRV.Enabled = True
                TextBoxOutINP.Enabled = True
                TextBoxOutKCP.Enabled = True
                TextBoxDefaultZ.Enabled = False
                ButtonOutputFileSRV.Enabled = True
                ButtonOutputFileINP.Enabled = True
                ButtonOutputFileKCP.Enabled = True
                ButtonSetINP.Enabled = True
                ButtonSetSRV.Enabled = True
                ButtonSetKCP.Enabled = True
                CheckBoxINPChains.Enabled = True
                CheckBoxINPPoints.Enabled = True
                CheckBoxKCPChains.Enabled = True
                CheckBoxKCPPoints.Enabled = True
                CheckBoxSRVChains.Enabled = True
                CheckBoxSRVPoints.Enabled = True
                ButtonProcess.Enabled = True
                CheckBoxDefaultZ.Enabled = True
                ' These two follow their checkboxes, so an unchecked option keeps its field
                ' disabled even with a valid input.
                TextBoxDefaultZ.Enabled = CheckBoxDefaultZ.Checked
                CheckBoxOrderBy.Enabled = True
                ComboBoxGroupBy.Enabled = CheckBoxOrderBy.Checked
                TextBoxOutXML.Enabled = True
                ButtonOutputFileXML.Enabled = True
                ButtonSetXML.Enabled = True
                CheckBoxXMLChains.Enabled = True
                CheckBoxXMLPoints.Enabled = True
                ' Only empty output boxes are filled, so paths the user edited survive further
                ' typing in the input box.
                If TextBoxOutSRV.Text.Trim = "" Then
                    TextBoxOutSRV.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + ".srv"
                End If
                If TextBoxOutKCP.Text.Trim = "" Then
                    TextBoxOutKCP.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + ".kcp"
                End If
                If TextBoxOutINP.Text.Trim = "" Then
                    TextBoxOutINP.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + ".inp"
                End If
                If TextBoxOutXML.Text.Trim = "" Then
                    TextBoxOutXML.Text = Path.Combine(Path.GetDirectoryName(fi.FullName), Path.GetFileNameWithoutExtension(fi.FullName)) + "_Grouped.xml"
                End If
            End If

        Catch fe As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Rewriting the text to a full path raises TextChanged again, which re-runs the enabling
    ''' logic. A relative entry is resolved against the current directory.
    ''' </summary>
    Private Sub TextBoxInput_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxInput.Validated
        Try
            Dim fi As New FileInfo(TextBoxInput.Text)
            TextBoxInput.Text = fi.FullName
        Catch fe As Exception
        End Try
    End Sub


    Private Sub ButtonProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonProcess.Click
        ' Convert LandXML to CAiCE SRV format
        Dim InputPath As String = ""
        Dim SRVOutputPath As String = ""
        Dim KCPOutputPath As String = ""
        Dim INPOutputPath As String = ""
        Dim XMLOutputPath As String = ""

        If TextBoxInput.Text.Trim = "" Then
            ToolStripStatusLabel1.Text = "No input file specified."
            Exit Sub
        End If
        ' Clear the browser display fields before starting conversions
        Try
            ' Each results tab is reset to a blank page, so output from a previous run is not
            ' mistaken for this one. A missing resource is ignored.
            WebBrowserSRVOutput.DocumentStream = Assembly.GetAssembly(Me.GetType).GetManifestResourceStream("LandXMLConvert.HTMLPageClear.htm")
            WebBrowserINPOutput.DocumentStream = Assembly.GetAssembly(Me.GetType).GetManifestResourceStream("LandXMLConvert.HTMLPageClear.htm")
            WebBrowserGroupedOutput.DocumentStream = Assembly.GetAssembly(Me.GetType).GetManifestResourceStream("LandXMLConvert.HTMLPageClear.htm")
            WebBrowserKCPOutput.DocumentStream = Assembly.GetAssembly(Me.GetType).GetManifestResourceStream("LandXMLConvert.HTMLPageClear.htm")
        Catch ex As Exception
        End Try
        Try
            ' This fails on malformed path text. The exit here happens before the wait cursor and
            ' panel lock, so nothing needs restoring.
            InputPath = Path.GetFullPath(TextBoxInput.Text)
        Catch fe As Exception
            ' Let the user know what went wrong.
            ToolStripStatusLabel1.Text = "Input file path is invalid. Reason: " & fe.Message
            Exit Sub
        End Try
        ' Set outside the Try, and the Finally restores it.
        Me.Cursor = Cursors.WaitCursor
        ' Display in the input browser for convenience while conversion takes place
        WebBrowserInput.Navigate("file:///" & TextBoxInput.Text)
        ' Start processing
        Try
            ButtonProcess.Enabled = False
            ToolStripProgressBar1.Value = 10
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 10
            ' Lets the progress bar paint before the long Convert call blocks the UI thread.
            Windows.Forms.Application.DoEvents()

            ' Locks every path and option control while converting. The Finally below re-enables
            ' it on every path, including errors.
            InputPanel.Enabled = False
            Dim fi As New FileInfo(TextBoxInput.Text)
            If fi.Exists Then
                ' Process output paths
                SRVOutputPath = ""
                KCPOutputPath = ""
                INPOutputPath = ""
                XMLOutputPath = ""

                ' An empty box is skipped here and gets its default path below.
                ' Each existing output is deleted before conversion. If a later block fails and
                ' exits, files deleted by the earlier blocks stay deleted. The Finally below still
                ' restores the form, because these exits are inside the outer Try.
                Try
                    If TextBoxOutSRV.Text.Trim = "" Then Exit Try
                    SRVOutputPath = System.IO.Path.GetFullPath(TextBoxOutSRV.Text)
                    ' If file exists delete
                    Dim fiout As New FileInfo(SRVOutputPath)
                    If fiout.Exists Then
                        fiout.Delete()
                        ToolStripStatusLabel1.Text = "Output file exists. Conversion will overwrite."
                    End If
                Catch fe As Exception
                    ' Let the user know what went wrong.
                    ToolStripStatusLabel1.Text = "Output file error. " & fe.Message
                    SRVOutputPath = ""
                    Exit Sub
                End Try
                Try
                    If TextBoxOutKCP.Text.Trim = "" Then Exit Try
                    KCPOutputPath = System.IO.Path.GetFullPath(TextBoxOutKCP.Text)
                    ' If file exists delete
                    Dim fiout As New FileInfo(KCPOutputPath)
                    If fiout.Exists Then
                        fiout.Delete()
                        ToolStripStatusLabel1.Text = "Output file exists. Conversion will overwrite."
                    End If
                Catch fe As Exception
                    ' Let the user know what went wrong.
                    ToolStripStatusLabel1.Text = "Output file error. " & fe.Message
                    KCPOutputPath = ""
                    Exit Sub
                End Try
                Try
                    If TextBoxOutINP.Text.Trim = "" Then Exit Try
                    INPOutputPath = System.IO.Path.GetFullPath(TextBoxOutINP.Text)
                    ' If file exists delete
                    Dim fiout As New FileInfo(INPOutputPath)
                    If fiout.Exists Then
                        fiout.Delete()
                        ToolStripStatusLabel1.Text = "Output file exists. Conversion will overwrite."
                    End If
                Catch fe As Exception
                    ' Let the user know what went wrong.
                    ToolStripStatusLabel1.Text = "Output file error. " & fe.Message
                    INPOutputPath = ""
                    Exit Sub
                End Try
                Try
                    If TextBoxOutXML.Text.Trim = "" Then Exit Try
                    XMLOutputPath = System.IO.Path.GetFullPath(TextBoxOutXML.Text)
                    ' If file exists delete
                    Dim fiout As New FileInfo(XMLOutputPath)
                    If fiout.Exists Then
                        fiout.Delete()
                        ToolStripStatusLabel1.Text = "Output file exists. Conversion will overwrite."
                    End If
                Catch fe As Exception
                    ' Let the user know what went wrong.
                    ToolStripStatusLabel1.Text = "Output file error. " & fe.Message
                    XMLOutputPath = ""
                    Exit Sub
                End Try

                If SRVOutputPath.Trim = "" Then ' set output name to default in current path
                    SRVOutputPath = Path.Combine(Path.GetDirectoryName(InputPath), Path.GetFileNameWithoutExtension(InputPath) + ".srv")
                    TextBoxOutSRV.Text = SRVOutputPath
                End If
                If KCPOutputPath.Trim = "" Then ' set output name to default in current path
                    KCPOutputPath = Path.Combine(Path.GetDirectoryName(InputPath), Path.GetFileNameWithoutExtension(InputPath) + ".kcp")
                    TextBoxOutKCP.Text = KCPOutputPath
                End If
                If INPOutputPath.Trim = "" Then ' set output name to default in current path
                    INPOutputPath = Path.Combine(Path.GetDirectoryName(InputPath), Path.GetFileNameWithoutExtension(InputPath) + ".inp")
                    TextBoxOutINP.Text = INPOutputPath
                End If
                If XMLOutputPath.Trim = "" Then ' set output name to default in current path
                    XMLOutputPath = Path.Combine(Path.GetDirectoryName(InputPath), Path.GetFileNameWithoutExtension(InputPath) + "_Grouped.xml")
                    TextBoxOutXML.Text = XMLOutputPath
                End If

                ' make sure that everything is updated before the conversion is started
                Me.Refresh()

                ' Set up log file output with same path and name as output file with added suffix
                Logfile = System.IO.Path.Combine(Path.GetDirectoryName(SRVOutputPath), Path.GetFileNameWithoutExtension(InputPath) + "_log.txt")
                ' The log goes into the SRV output's folder but takes the input's base name. For
                ' example, output D:\o\x.srv with input C:\a\b.xml gives D:\o\b_log.txt.
                ToolStripStatusLabel1.Text = Logfile

                ' Empty when Default Z is unchecked, because CheckedChanged clears the box.
                Dim defaultZ As String = Trim(TextBoxDefaultZ.Text)

                ' The order of this array is the contract with Convert: input, SRV, KCP, INP, log,
                ' default Z. With upper bound 5 it holds six entries.
                Dim parms(5) As String
                parms(0) = InputPath
                parms(1) = SRVOutputPath
                parms(2) = KCPOutputPath
                parms(3) = INPOutputPath
                parms(4) = Logfile
                parms(5) = defaultZ


                ' Convert the file into the output files'
                Call Convert(parms, CType(ComboBoxGroupBy.SelectedItem, GroupBy))

                ' Display the conversion log in the appropriate browser
                fi = New FileInfo(Logfile)
                ' The log tab is updated only if Convert actually wrote the log file.
                If fi.Exists Then
                    WebBrowserLog.Navigate("file:///" & Logfile)
                Else

                End If
                ' Display the output srv in the appropriate browser
                fi = New FileInfo(TextBoxOutSRV.Text)
                If fi.Exists Then
                    ' GetTempFileName creates an empty file and returns its full path, so Combine
                    ' just returns that path. The ".txt" added after it gives a name such as
                    ' C:\Temp\tmp1A2.tmp.txt, which the browser shows as plain text.
                    Dim newfile As String = Path.Combine(Path.GetTempPath, Path.GetTempFileName) + ".txt"
                    FileCopy(TextBoxOutSRV.Text, newfile)
                    WebBrowserSRVOutput.Navigate("file:///" & newfile)
                    ' Had to make a temporary copy of the file because the browser
                    ' kept the file in use and didn't release for the delete
                    ' prior to the creation of an output when re-run.
                Else
                End If
                ' Display the output KCP in the appropriate browser
                fi = New FileInfo(TextBoxOutKCP.Text)
                If fi.Exists Then
                    Dim newfile As String = Path.Combine(Path.GetTempPath, Path.GetTempFileName) + ".txt"
                    FileCopy(TextBoxOutKCP.Text, newfile)
                    WebBrowserKCPOutput.Navigate("file:///" & newfile)
                    ' Had to make a temporary copy of the file because the browser
                    ' kept the file in use and didn't release for the delete
                    ' prior to the creation of an output when re-run.
                Else
                End If
                ' Display the output INP in the appropriate browser
                fi = New FileInfo(TextBoxOutINP.Text)
                If fi.Exists Then
                    Dim newfile As String = Path.Combine(Path.GetTempPath, Path.GetTempFileName) + ".txt"
                    FileCopy(TextBoxOutINP.Text, newfile)
                    WebBrowserINPOutput.Navigate("file:///" & newfile)
                    ' Had to make a temporary copy of the file because the browser
                    ' kept the file in use and didn't release for the delete
                    ' prior to the creation of an output when re-run.
                Else
                End If
                ' Display the output XML in the appropriate browser
                fi = New FileInfo(TextBoxOutXML.Text)
                If fi.Exists Then
                    ' The "_Grouped.xml" suffix keeps an .xml extension on the temporary copy, so
                    ' the browser renders it as XML rather than as text.
                    Dim newfile As String = Path.Combine(Path.GetTempPath, Path.GetTempFileName) + "_Grouped.xml"
                    FileCopy(TextBoxOutXML.Text, newfile)
                    WebBrowserGroupedOutput.Navigate("file:///" & newfile)
                    ' Had to make a temporary copy of the file because the browser
                    ' kept the file in use and didn't release for the delete
                    ' prior to the creation of an output when re-run.
                Else
                End If

            Else
                ToolStripStatusLabel1.Text = "Input file does not exist."
            End If

        Catch fe As Exception
            ' Any failure inside the run, including in Convert, ends up here as a status message
            ' rather than a crash.
            ToolStripStatusLabel1.Text = "Error processing input file. Reason: " & fe.Message
        Finally
            ' Runs on every exit from the Try, including the Exit Sub calls in the output checks.
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            InputPanel.Enabled = True
            Me.Cursor = Cursors.Default
            ButtonProcess.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' The status bar shows the file behind the selected tab. The log path stays empty until the
    ''' first run.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Dim tabcont As TabControl = CType(sender, TabControl)

        If tabcont.SelectedTab Is TabPageInput Then
            ToolStripStatusLabel1.Text = TextBoxInput.Text
        ElseIf tabcont.SelectedTab Is TabPageOutputCAiCEOutput Then
            ToolStripStatusLabel1.Text = TextBoxOutSRV.Text
        ElseIf tabcont.SelectedTab Is TabPageOutputCAICEKCPOutput Then
            ToolStripStatusLabel1.Text = TextBoxOutKCP.Text
        ElseIf tabcont.SelectedTab Is TabPageOutputGeopakOutput Then
            ToolStripStatusLabel1.Text = TextBoxOutINP.Text
        ElseIf tabcont.SelectedTab Is TabPageLandXMLOutput Then
            ToolStripStatusLabel1.Text = TextBoxOutXML.Text
        ElseIf tabcont.SelectedTab Is TabPageConversionLog Then
            ToolStripStatusLabel1.Text = Logfile
        ElseIf tabcont.SelectedTab Is TabPageAbout Then
            ToolStripStatusLabel1.Text = "About " & My.Application.Info.ProductName
        End If

    End Sub

    Private Sub CheckBoxDefaultZ_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDefaultZ.CheckedChanged
        ' Checking fills in "-99999.9900". Unchecking clears the text, so Convert then receives an
        ' empty default Z. The box is enabled only while the input file exists.
        If CheckBoxDefaultZ.Checked = True Then
            TextBoxDefaultZ.Text = Default_Z
            If InputExists Then TextBoxDefaultZ.Enabled = True
        Else
            TextBoxDefaultZ.Text = ""
            TextBoxDefaultZ.Enabled = False
        End If
    End Sub

    Private Sub TextBoxDefaultZ_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxDefaultZ.KeyPress
        'This event procedure processes all key presses in
        'the text box. The following code allows input of only
        'decimal digits 0 - 9, a dot(.) and minus sign(-)
        Try
            ' Builds the text as it would be once the key replaces the selection, so the dot,
            ' minus and length checks judge the resulting value. For example, "12.5" with ".5"
            ' selected leaves "12", so a new "." is accepted.
            Dim TextboxContents As String = ""
            Dim index As Integer
            If TextBoxDefaultZ.SelectionLength > 0 Then
                'Some or all of the text is selected
                For index = 0 To TextBoxDefaultZ.TextLength - 1
                    'Add characters back into TextboxContents
                    'excluding the selected text
                    If index < TextBoxDefaultZ.SelectionStart _
                        Or index >= TextBoxDefaultZ.SelectionStart + TextBoxDefaultZ.SelectionLength Then
                        TextboxContents &= TextBoxDefaultZ.Text.Chars(index)
                    End If
                Next index
            Else
                TextboxContents = TextBoxDefaultZ.Text
            End If
            ' Backspace and other control keys pass through untouched. Enter moves focus to
            ' Process, or back to the input path when Process is disabled, and is marked handled.
            If Char.IsControl(e.KeyChar) Then
                If e.KeyChar = ControlChars.Cr Then
                    If ButtonProcess.Enabled Then
                        ButtonProcess.Select()
                    Else
                        TextBoxInput.Select() ' Input file entry needed anyway
                    End If
                    e.Handled = True
                End If
            ElseIf TextboxContents.Length = TextBoxDefaultZ.MaxLength Then
                ToolStripStatusLabel1.Text = "Maximum number of characters exceeded."
                Exit Sub
            ElseIf Char.IsDigit(e.KeyChar) Then
            Else
                'Process input otherwise
                Select Case e.KeyChar
                    Case "."c
                        If InStr(TextboxContents, ".") = 0 Then
                        Else
                            ToolStripStatusLabel1.Text = "Too many decimal(.) characters."
                            Beep()
                            e.Handled = True
                            Exit Sub
                        End If
                    ' A minus is accepted only once, and only when the caret or selection starts
                    ' at position 0.
                    Case "-"c
                        If InStr(TextboxContents, "-") <> 0 Then
                            ToolStripStatusLabel1.Text = "Minus sign(-) already in text field."
                            Beep()
                            e.Handled = True
                            Exit Sub
                        ElseIf TextBoxDefaultZ.SelectionStart = 0 Then
                        Else
                            ToolStripStatusLabel1.Text = "Invalid character position for minus sign(-)."
                            Beep()
                            e.Handled = True
                            Exit Sub
                        End If
                    Case Else
                        ToolStripStatusLabel1.Text = "Invalid character for Z value."
                        Beep()
                        e.Handled = True
                        Exit Sub
                End Select
            End If
            ' Any accepted key clears an earlier rejection message.
            ToolStripStatusLabel1.Text = "Ready"
        Catch fe As Exception
            ToolStripStatusLabel1.Text = "Error parsing Z value input. Reason: " & fe.Message
        End Try
    End Sub

    Private Sub TextBoxDefaultZ_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxDefaultZ.Validating
        ' Check syntax of the Z value text box input
        Try
            ' An optional minus, digits, then an optional dot with up to four decimals. An empty
            ' string also matches.
            Dim MyCheck As New Regex("^-?(\d{0,10})+(\.\d{0,4})?$")
            If MyCheck.IsMatch(TextBoxDefaultZ.Text) Then
                ToolStripStatusLabel1.Text = "Ready"
            Else
                Beep()
                e.Cancel = True
                ToolStripStatusLabel1.Text = "Invalid text string for Z value input."
            End If
        Catch fe As Exception
            ToolStripStatusLabel1.Text = "Error validating Z value input. Reason: " & fe.Message
        End Try

        ' This runs even when the regex check failed. Val reads only the leading numeric part, so
        ' "-5.5" becomes "-5.5000" and an emptied box becomes "0.0000". The bare ".", "-" and "-."
        ' are mapped to zero explicitly.
        Select Case TextBoxDefaultZ.Text.Trim
            Case ".", "-", "-."
                TextBoxDefaultZ.Text = Default_Zero
            Case Else
                TextBoxDefaultZ.Text = Val(TextBoxDefaultZ.Text).ToString("F4", Globalization.CultureInfo.InvariantCulture)
        End Select

    End Sub

    Private Sub CheckBoxOrderBy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxOrderBy.CheckedChanged
        ' The group choice is enabled only when ordering is on and the input file exists.
        ComboBoxGroupBy.Enabled = CheckBoxOrderBy.Checked And InputExists
    End Sub


End Class
