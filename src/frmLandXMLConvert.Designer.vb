<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLandXMLConvert
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLandXMLConvert))
        Me.ButtonProcess = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TextBoxInput = New System.Windows.Forms.TextBox()
        Me.ButtonInputFile = New System.Windows.Forms.Button()
        Me.ButtonOutputFileSRV = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageInput = New System.Windows.Forms.TabPage()
        Me.WebBrowserInput = New System.Windows.Forms.WebBrowser()
        Me.TabPageOutputCAiCEOutput = New System.Windows.Forms.TabPage()
        Me.WebBrowserSRVOutput = New System.Windows.Forms.WebBrowser()
        Me.TabPageOutputCAICEKCPOutput = New System.Windows.Forms.TabPage()
        Me.WebBrowserKCPOutput = New System.Windows.Forms.WebBrowser()
        Me.TabPageOutputGeopakOutput = New System.Windows.Forms.TabPage()
        Me.WebBrowserINPOutput = New System.Windows.Forms.WebBrowser()
        Me.TabPageLandXMLOutput = New System.Windows.Forms.TabPage()
        Me.WebBrowserGroupedOutput = New System.Windows.Forms.WebBrowser()
        Me.TabPageConversionLog = New System.Windows.Forms.TabPage()
        Me.WebBrowserLog = New System.Windows.Forms.WebBrowser()
        Me.TabPageAbout = New System.Windows.Forms.TabPage()
        Me.WebBrowserAbout = New System.Windows.Forms.WebBrowser()
        Me.ButtonOutputFileINP = New System.Windows.Forms.Button()
        Me.InputPanel = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBoxSRVPoints = New System.Windows.Forms.CheckBox()
        Me.CheckBoxKCPChains = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSRVChains = New System.Windows.Forms.CheckBox()
        Me.CheckBoxKCPPoints = New System.Windows.Forms.CheckBox()
        Me.CheckBoxINPPoints = New System.Windows.Forms.CheckBox()
        Me.CheckBoxXMLChains = New System.Windows.Forms.CheckBox()
        Me.CheckBoxINPChains = New System.Windows.Forms.CheckBox()
        Me.CheckBoxXMLPoints = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonSetKCP = New System.Windows.Forms.Button()
        Me.ButtonOutputFileKCP = New System.Windows.Forms.Button()
        Me.TextBoxOutKCP = New System.Windows.Forms.TextBox()
        Me.ButtonSetXML = New System.Windows.Forms.Button()
        Me.ButtonOutputFileXML = New System.Windows.Forms.Button()
        Me.TextBoxOutXML = New System.Windows.Forms.TextBox()
        Me.ComboBoxGroupBy = New System.Windows.Forms.ComboBox()
        Me.CheckBoxOrderBy = New System.Windows.Forms.CheckBox()
        Me.TextBoxDefaultZ = New System.Windows.Forms.TextBox()
        Me.CheckBoxDefaultZ = New System.Windows.Forms.CheckBox()
        Me.ButtonSetINP = New System.Windows.Forms.Button()
        Me.ButtonSetSRV = New System.Windows.Forms.Button()
        Me.TextBoxOutINP = New System.Windows.Forms.TextBox()
        Me.TextBoxOutSRV = New System.Windows.Forms.TextBox()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SaveFileDialog3 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog4 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPageInput.SuspendLayout()
        Me.TabPageOutputCAiCEOutput.SuspendLayout()
        Me.TabPageOutputCAICEKCPOutput.SuspendLayout()
        Me.TabPageOutputGeopakOutput.SuspendLayout()
        Me.TabPageLandXMLOutput.SuspendLayout()
        Me.TabPageConversionLog.SuspendLayout()
        Me.TabPageAbout.SuspendLayout()
        Me.InputPanel.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonProcess
        '
        Me.ButtonProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonProcess.ForeColor = System.Drawing.Color.DarkGreen
        Me.ButtonProcess.Location = New System.Drawing.Point(580, 161)
        Me.ButtonProcess.Name = "ButtonProcess"
        Me.ButtonProcess.Size = New System.Drawing.Size(104, 26)
        Me.ButtonProcess.TabIndex = 15
        Me.ButtonProcess.Text = "Process/Convert"
        Me.ToolTip1.SetToolTip(Me.ButtonProcess, "Convert EFB LandXML to CAiCE & GEOPAK input data.")
        Me.ButtonProcess.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "XML Files|*.xml|All Files|*.*"
        Me.OpenFileDialog1.Title = "Open XML Input Data"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "srv"
        Me.SaveFileDialog1.Filter = "CAiCE Data|*.srv|All Files|*.*"
        Me.SaveFileDialog1.Title = "Save output to File"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 470)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(689, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(674, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "Ready"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'TextBoxInput
        '
        Me.TextBoxInput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxInput.Location = New System.Drawing.Point(91, 7)
        Me.TextBoxInput.Name = "TextBoxInput"
        Me.TextBoxInput.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxInput.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextBoxInput, "Enter existing EFB LandXML data file to convert.")
        '
        'ButtonInputFile
        '
        Me.ButtonInputFile.Location = New System.Drawing.Point(11, 5)
        Me.ButtonInputFile.Name = "ButtonInputFile"
        Me.ButtonInputFile.Size = New System.Drawing.Size(78, 23)
        Me.ButtonInputFile.TabIndex = 0
        Me.ButtonInputFile.Text = "Input XML"
        Me.ButtonInputFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonInputFile, "Browse to input.")
        Me.ButtonInputFile.UseVisualStyleBackColor = True
        '
        'ButtonOutputFileSRV
        '
        Me.ButtonOutputFileSRV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOutputFileSRV.Location = New System.Drawing.Point(580, 37)
        Me.ButtonOutputFileSRV.Name = "ButtonOutputFileSRV"
        Me.ButtonOutputFileSRV.Size = New System.Drawing.Size(24, 20)
        Me.ButtonOutputFileSRV.TabIndex = 4
        Me.ButtonOutputFileSRV.Text = "..."
        Me.ToolTip1.SetToolTip(Me.ButtonOutputFileSRV, "Browse to output.")
        Me.ButtonOutputFileSRV.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageInput)
        Me.TabControl1.Controls.Add(Me.TabPageOutputCAiCEOutput)
        Me.TabControl1.Controls.Add(Me.TabPageOutputCAICEKCPOutput)
        Me.TabControl1.Controls.Add(Me.TabPageOutputGeopakOutput)
        Me.TabControl1.Controls.Add(Me.TabPageLandXMLOutput)
        Me.TabControl1.Controls.Add(Me.TabPageConversionLog)
        Me.TabControl1.Controls.Add(Me.TabPageAbout)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 191)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(689, 279)
        Me.TabControl1.TabIndex = 9
        '
        'TabPageInput
        '
        Me.TabPageInput.Controls.Add(Me.WebBrowserInput)
        Me.TabPageInput.Location = New System.Drawing.Point(4, 22)
        Me.TabPageInput.Name = "TabPageInput"
        Me.TabPageInput.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageInput.Size = New System.Drawing.Size(681, 253)
        Me.TabPageInput.TabIndex = 0
        Me.TabPageInput.Text = "LandXML Input"
        Me.TabPageInput.UseVisualStyleBackColor = True
        '
        'WebBrowserInput
        '
        Me.WebBrowserInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserInput.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserInput.Margin = New System.Windows.Forms.Padding(0)
        Me.WebBrowserInput.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserInput.Name = "WebBrowserInput"
        Me.WebBrowserInput.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserInput.TabIndex = 0
        '
        'TabPageOutputCAiCEOutput
        '
        Me.TabPageOutputCAiCEOutput.Controls.Add(Me.WebBrowserSRVOutput)
        Me.TabPageOutputCAiCEOutput.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOutputCAiCEOutput.Name = "TabPageOutputCAiCEOutput"
        Me.TabPageOutputCAiCEOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOutputCAiCEOutput.Size = New System.Drawing.Size(681, 253)
        Me.TabPageOutputCAiCEOutput.TabIndex = 1
        Me.TabPageOutputCAiCEOutput.Text = "CAiCE SRV Output"
        Me.TabPageOutputCAiCEOutput.UseVisualStyleBackColor = True
        '
        'WebBrowserSRVOutput
        '
        Me.WebBrowserSRVOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserSRVOutput.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserSRVOutput.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserSRVOutput.Name = "WebBrowserSRVOutput"
        Me.WebBrowserSRVOutput.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserSRVOutput.TabIndex = 0
        '
        'TabPageOutputCAICEKCPOutput
        '
        Me.TabPageOutputCAICEKCPOutput.Controls.Add(Me.WebBrowserKCPOutput)
        Me.TabPageOutputCAICEKCPOutput.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOutputCAICEKCPOutput.Name = "TabPageOutputCAICEKCPOutput"
        Me.TabPageOutputCAICEKCPOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOutputCAICEKCPOutput.Size = New System.Drawing.Size(681, 253)
        Me.TabPageOutputCAICEKCPOutput.TabIndex = 6
        Me.TabPageOutputCAICEKCPOutput.Text = "CAiCE KCP Output"
        Me.TabPageOutputCAICEKCPOutput.UseVisualStyleBackColor = True
        '
        'WebBrowserKCPOutput
        '
        Me.WebBrowserKCPOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserKCPOutput.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserKCPOutput.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserKCPOutput.Name = "WebBrowserKCPOutput"
        Me.WebBrowserKCPOutput.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserKCPOutput.TabIndex = 1
        '
        'TabPageOutputGeopakOutput
        '
        Me.TabPageOutputGeopakOutput.Controls.Add(Me.WebBrowserINPOutput)
        Me.TabPageOutputGeopakOutput.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOutputGeopakOutput.Name = "TabPageOutputGeopakOutput"
        Me.TabPageOutputGeopakOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOutputGeopakOutput.Size = New System.Drawing.Size(681, 253)
        Me.TabPageOutputGeopakOutput.TabIndex = 2
        Me.TabPageOutputGeopakOutput.Text = "GEOPAK INP Output"
        Me.TabPageOutputGeopakOutput.UseVisualStyleBackColor = True
        '
        'WebBrowserINPOutput
        '
        Me.WebBrowserINPOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserINPOutput.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserINPOutput.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserINPOutput.Name = "WebBrowserINPOutput"
        Me.WebBrowserINPOutput.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserINPOutput.TabIndex = 0
        '
        'TabPageLandXMLOutput
        '
        Me.TabPageLandXMLOutput.Controls.Add(Me.WebBrowserGroupedOutput)
        Me.TabPageLandXMLOutput.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLandXMLOutput.Name = "TabPageLandXMLOutput"
        Me.TabPageLandXMLOutput.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageLandXMLOutput.Size = New System.Drawing.Size(681, 253)
        Me.TabPageLandXMLOutput.TabIndex = 5
        Me.TabPageLandXMLOutput.Text = "LandXML Grouped Output"
        Me.TabPageLandXMLOutput.UseVisualStyleBackColor = True
        '
        'WebBrowserGroupedOutput
        '
        Me.WebBrowserGroupedOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserGroupedOutput.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserGroupedOutput.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserGroupedOutput.Name = "WebBrowserGroupedOutput"
        Me.WebBrowserGroupedOutput.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserGroupedOutput.TabIndex = 1
        '
        'TabPageConversionLog
        '
        Me.TabPageConversionLog.Controls.Add(Me.WebBrowserLog)
        Me.TabPageConversionLog.Location = New System.Drawing.Point(4, 22)
        Me.TabPageConversionLog.Name = "TabPageConversionLog"
        Me.TabPageConversionLog.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageConversionLog.Size = New System.Drawing.Size(681, 253)
        Me.TabPageConversionLog.TabIndex = 3
        Me.TabPageConversionLog.Text = "Conversion Log"
        Me.TabPageConversionLog.UseVisualStyleBackColor = True
        '
        'WebBrowserLog
        '
        Me.WebBrowserLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserLog.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserLog.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserLog.Name = "WebBrowserLog"
        Me.WebBrowserLog.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserLog.TabIndex = 0
        '
        'TabPageAbout
        '
        Me.TabPageAbout.Controls.Add(Me.WebBrowserAbout)
        Me.TabPageAbout.Location = New System.Drawing.Point(4, 22)
        Me.TabPageAbout.Name = "TabPageAbout"
        Me.TabPageAbout.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAbout.Size = New System.Drawing.Size(681, 253)
        Me.TabPageAbout.TabIndex = 4
        Me.TabPageAbout.Text = "About"
        Me.TabPageAbout.UseVisualStyleBackColor = True
        '
        'WebBrowserAbout
        '
        Me.WebBrowserAbout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowserAbout.Location = New System.Drawing.Point(3, 3)
        Me.WebBrowserAbout.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowserAbout.Name = "WebBrowserAbout"
        Me.WebBrowserAbout.Size = New System.Drawing.Size(675, 247)
        Me.WebBrowserAbout.TabIndex = 0
        '
        'ButtonOutputFileINP
        '
        Me.ButtonOutputFileINP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOutputFileINP.Location = New System.Drawing.Point(580, 109)
        Me.ButtonOutputFileINP.Name = "ButtonOutputFileINP"
        Me.ButtonOutputFileINP.Size = New System.Drawing.Size(24, 20)
        Me.ButtonOutputFileINP.TabIndex = 10
        Me.ButtonOutputFileINP.Text = "..."
        Me.ToolTip1.SetToolTip(Me.ButtonOutputFileINP, "Browse to output.")
        Me.ButtonOutputFileINP.UseVisualStyleBackColor = True
        '
        'InputPanel
        '
        Me.InputPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.InputPanel.Controls.Add(Me.GroupBox1)
        Me.InputPanel.Controls.Add(Me.ButtonSetKCP)
        Me.InputPanel.Controls.Add(Me.ButtonOutputFileKCP)
        Me.InputPanel.Controls.Add(Me.TextBoxOutKCP)
        Me.InputPanel.Controls.Add(Me.ButtonSetXML)
        Me.InputPanel.Controls.Add(Me.ButtonOutputFileXML)
        Me.InputPanel.Controls.Add(Me.TextBoxOutXML)
        Me.InputPanel.Controls.Add(Me.ComboBoxGroupBy)
        Me.InputPanel.Controls.Add(Me.CheckBoxOrderBy)
        Me.InputPanel.Controls.Add(Me.TextBoxDefaultZ)
        Me.InputPanel.Controls.Add(Me.CheckBoxDefaultZ)
        Me.InputPanel.Controls.Add(Me.ButtonSetINP)
        Me.InputPanel.Controls.Add(Me.ButtonSetSRV)
        Me.InputPanel.Controls.Add(Me.ButtonInputFile)
        Me.InputPanel.Controls.Add(Me.ButtonOutputFileINP)
        Me.InputPanel.Controls.Add(Me.ButtonOutputFileSRV)
        Me.InputPanel.Controls.Add(Me.TextBoxOutINP)
        Me.InputPanel.Controls.Add(Me.TextBoxOutSRV)
        Me.InputPanel.Controls.Add(Me.ButtonProcess)
        Me.InputPanel.Controls.Add(Me.TextBoxInput)
        Me.InputPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.InputPanel.Location = New System.Drawing.Point(0, 0)
        Me.InputPanel.Name = "InputPanel"
        Me.InputPanel.Size = New System.Drawing.Size(689, 191)
        Me.InputPanel.TabIndex = 10
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSRVPoints)
        Me.GroupBox1.Controls.Add(Me.CheckBoxKCPChains)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSRVChains)
        Me.GroupBox1.Controls.Add(Me.CheckBoxKCPPoints)
        Me.GroupBox1.Controls.Add(Me.CheckBoxINPPoints)
        Me.GroupBox1.Controls.Add(Me.CheckBoxXMLChains)
        Me.GroupBox1.Controls.Add(Me.CheckBoxINPChains)
        Me.GroupBox1.Controls.Add(Me.CheckBoxXMLPoints)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(606, -2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(78, 161)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Output"
        '
        'CheckBoxSRVPoints
        '
        Me.CheckBoxSRVPoints.AutoSize = True
        Me.CheckBoxSRVPoints.Checked = True
        Me.CheckBoxSRVPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSRVPoints.Location = New System.Drawing.Point(18, 42)
        Me.CheckBoxSRVPoints.Name = "CheckBoxSRVPoints"
        Me.CheckBoxSRVPoints.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxSRVPoints.TabIndex = 11
        Me.CheckBoxSRVPoints.UseVisualStyleBackColor = True
        '
        'CheckBoxKCPChains
        '
        Me.CheckBoxKCPChains.AutoSize = True
        Me.CheckBoxKCPChains.Checked = True
        Me.CheckBoxKCPChains.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxKCPChains.Location = New System.Drawing.Point(45, 90)
        Me.CheckBoxKCPChains.Name = "CheckBoxKCPChains"
        Me.CheckBoxKCPChains.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxKCPChains.TabIndex = 27
        Me.CheckBoxKCPChains.UseVisualStyleBackColor = True
        '
        'CheckBoxSRVChains
        '
        Me.CheckBoxSRVChains.AutoSize = True
        Me.CheckBoxSRVChains.Checked = True
        Me.CheckBoxSRVChains.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxSRVChains.Location = New System.Drawing.Point(45, 42)
        Me.CheckBoxSRVChains.Name = "CheckBoxSRVChains"
        Me.CheckBoxSRVChains.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxSRVChains.TabIndex = 21
        Me.CheckBoxSRVChains.UseVisualStyleBackColor = True
        '
        'CheckBoxKCPPoints
        '
        Me.CheckBoxKCPPoints.AutoSize = True
        Me.CheckBoxKCPPoints.Checked = True
        Me.CheckBoxKCPPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxKCPPoints.Location = New System.Drawing.Point(18, 90)
        Me.CheckBoxKCPPoints.Name = "CheckBoxKCPPoints"
        Me.CheckBoxKCPPoints.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxKCPPoints.TabIndex = 26
        Me.CheckBoxKCPPoints.UseVisualStyleBackColor = True
        '
        'CheckBoxINPPoints
        '
        Me.CheckBoxINPPoints.AutoSize = True
        Me.CheckBoxINPPoints.Checked = True
        Me.CheckBoxINPPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxINPPoints.Location = New System.Drawing.Point(18, 114)
        Me.CheckBoxINPPoints.Name = "CheckBoxINPPoints"
        Me.CheckBoxINPPoints.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxINPPoints.TabIndex = 22
        Me.CheckBoxINPPoints.UseVisualStyleBackColor = True
        '
        'CheckBoxXMLChains
        '
        Me.CheckBoxXMLChains.AutoSize = True
        Me.CheckBoxXMLChains.Checked = True
        Me.CheckBoxXMLChains.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxXMLChains.Location = New System.Drawing.Point(45, 138)
        Me.CheckBoxXMLChains.Name = "CheckBoxXMLChains"
        Me.CheckBoxXMLChains.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxXMLChains.TabIndex = 25
        Me.CheckBoxXMLChains.UseVisualStyleBackColor = True
        '
        'CheckBoxINPChains
        '
        Me.CheckBoxINPChains.AutoSize = True
        Me.CheckBoxINPChains.Checked = True
        Me.CheckBoxINPChains.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxINPChains.Location = New System.Drawing.Point(45, 114)
        Me.CheckBoxINPChains.Name = "CheckBoxINPChains"
        Me.CheckBoxINPChains.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxINPChains.TabIndex = 23
        Me.CheckBoxINPChains.UseVisualStyleBackColor = True
        '
        'CheckBoxXMLPoints
        '
        Me.CheckBoxXMLPoints.AutoSize = True
        Me.CheckBoxXMLPoints.Checked = True
        Me.CheckBoxXMLPoints.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxXMLPoints.Location = New System.Drawing.Point(18, 138)
        Me.CheckBoxXMLPoints.Name = "CheckBoxXMLPoints"
        Me.CheckBoxXMLPoints.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxXMLPoints.TabIndex = 24
        Me.CheckBoxXMLPoints.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(2, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Points/Chains"
        '
        'ButtonSetKCP
        '
        Me.ButtonSetKCP.Location = New System.Drawing.Point(11, 84)
        Me.ButtonSetKCP.Name = "ButtonSetKCP"
        Me.ButtonSetKCP.Size = New System.Drawing.Size(78, 23)
        Me.ButtonSetKCP.TabIndex = 5
        Me.ButtonSetKCP.Text = "Output KCP"
        Me.ButtonSetKCP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonSetKCP, "Set CAiCE KCP output file path based on EFB LandXML file path.")
        Me.ButtonSetKCP.UseVisualStyleBackColor = True
        '
        'ButtonOutputFileKCP
        '
        Me.ButtonOutputFileKCP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOutputFileKCP.Location = New System.Drawing.Point(580, 85)
        Me.ButtonOutputFileKCP.Name = "ButtonOutputFileKCP"
        Me.ButtonOutputFileKCP.Size = New System.Drawing.Size(24, 20)
        Me.ButtonOutputFileKCP.TabIndex = 7
        Me.ButtonOutputFileKCP.Text = "..."
        Me.ToolTip1.SetToolTip(Me.ButtonOutputFileKCP, "Browse to output.")
        Me.ButtonOutputFileKCP.UseVisualStyleBackColor = True
        '
        'TextBoxOutKCP
        '
        Me.TextBoxOutKCP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOutKCP.Location = New System.Drawing.Point(91, 85)
        Me.TextBoxOutKCP.Name = "TextBoxOutKCP"
        Me.TextBoxOutKCP.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxOutKCP.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.TextBoxOutKCP, "Enter file path for output to CAiCE KCP data file.")
        '
        'ButtonSetXML
        '
        Me.ButtonSetXML.Enabled = False
        Me.ButtonSetXML.Location = New System.Drawing.Point(11, 132)
        Me.ButtonSetXML.Name = "ButtonSetXML"
        Me.ButtonSetXML.Size = New System.Drawing.Size(78, 23)
        Me.ButtonSetXML.TabIndex = 16
        Me.ButtonSetXML.Text = "Output XML"
        Me.ButtonSetXML.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonSetXML, "Set grouped LandXML output file path based on EFB LandXML file path.")
        Me.ButtonSetXML.UseVisualStyleBackColor = True
        '
        'ButtonOutputFileXML
        '
        Me.ButtonOutputFileXML.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOutputFileXML.Enabled = False
        Me.ButtonOutputFileXML.Location = New System.Drawing.Point(580, 133)
        Me.ButtonOutputFileXML.Name = "ButtonOutputFileXML"
        Me.ButtonOutputFileXML.Size = New System.Drawing.Size(24, 20)
        Me.ButtonOutputFileXML.TabIndex = 18
        Me.ButtonOutputFileXML.Text = "..."
        Me.ToolTip1.SetToolTip(Me.ButtonOutputFileXML, "Browse to output.")
        Me.ButtonOutputFileXML.UseVisualStyleBackColor = True
        '
        'TextBoxOutXML
        '
        Me.TextBoxOutXML.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOutXML.Enabled = False
        Me.TextBoxOutXML.Location = New System.Drawing.Point(91, 133)
        Me.TextBoxOutXML.Name = "TextBoxOutXML"
        Me.TextBoxOutXML.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxOutXML.TabIndex = 17
        Me.ToolTip1.SetToolTip(Me.TextBoxOutXML, "Enter file path for output to grouped LandXML data file.")
        '
        'ComboBoxGroupBy
        '
        Me.ComboBoxGroupBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGroupBy.Enabled = False
        Me.ComboBoxGroupBy.FormattingEnabled = True
        Me.ComboBoxGroupBy.Location = New System.Drawing.Point(176, 157)
        Me.ComboBoxGroupBy.Name = "ComboBoxGroupBy"
        Me.ComboBoxGroupBy.Size = New System.Drawing.Size(98, 21)
        Me.ComboBoxGroupBy.TabIndex = 12
        '
        'CheckBoxOrderBy
        '
        Me.CheckBoxOrderBy.AutoSize = True
        Me.CheckBoxOrderBy.Enabled = False
        Me.CheckBoxOrderBy.Location = New System.Drawing.Point(93, 159)
        Me.CheckBoxOrderBy.Name = "CheckBoxOrderBy"
        Me.CheckBoxOrderBy.Size = New System.Drawing.Size(70, 17)
        Me.CheckBoxOrderBy.TabIndex = 11
        Me.CheckBoxOrderBy.Text = "Order By:"
        Me.ToolTip1.SetToolTip(Me.CheckBoxOrderBy, "Enable sorting points by groups for XML output")
        Me.CheckBoxOrderBy.UseVisualStyleBackColor = True
        '
        'TextBoxDefaultZ
        '
        Me.TextBoxDefaultZ.Enabled = False
        Me.TextBoxDefaultZ.Location = New System.Drawing.Point(172, 61)
        Me.TextBoxDefaultZ.MaxLength = 20
        Me.TextBoxDefaultZ.Name = "TextBoxDefaultZ"
        Me.TextBoxDefaultZ.Size = New System.Drawing.Size(102, 20)
        Me.TextBoxDefaultZ.TabIndex = 14
        Me.ToolTip1.SetToolTip(Me.TextBoxDefaultZ, "Specify double to replace missing Z value for CAiCE SRV output.")
        '
        'CheckBoxDefaultZ
        '
        Me.CheckBoxDefaultZ.AutoSize = True
        Me.CheckBoxDefaultZ.Checked = True
        Me.CheckBoxDefaultZ.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxDefaultZ.Enabled = False
        Me.CheckBoxDefaultZ.Location = New System.Drawing.Point(93, 63)
        Me.CheckBoxDefaultZ.Name = "CheckBoxDefaultZ"
        Me.CheckBoxDefaultZ.Size = New System.Drawing.Size(73, 17)
        Me.CheckBoxDefaultZ.TabIndex = 13
        Me.CheckBoxDefaultZ.Text = "Default Z:"
        Me.ToolTip1.SetToolTip(Me.CheckBoxDefaultZ, "Enable replacing missing Z value for CAiCE SRV output.")
        Me.CheckBoxDefaultZ.UseVisualStyleBackColor = True
        '
        'ButtonSetINP
        '
        Me.ButtonSetINP.Location = New System.Drawing.Point(11, 108)
        Me.ButtonSetINP.Name = "ButtonSetINP"
        Me.ButtonSetINP.Size = New System.Drawing.Size(78, 23)
        Me.ButtonSetINP.TabIndex = 8
        Me.ButtonSetINP.Text = "Output INP"
        Me.ButtonSetINP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonSetINP, "Set GEOPAK INP output file path based on EFB LandXML file path.")
        Me.ButtonSetINP.UseVisualStyleBackColor = True
        '
        'ButtonSetSRV
        '
        Me.ButtonSetSRV.Location = New System.Drawing.Point(11, 36)
        Me.ButtonSetSRV.Name = "ButtonSetSRV"
        Me.ButtonSetSRV.Size = New System.Drawing.Size(78, 23)
        Me.ButtonSetSRV.TabIndex = 2
        Me.ButtonSetSRV.Text = "Output SRV"
        Me.ButtonSetSRV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.ButtonSetSRV, "Set CAiCE SRV output file path based on EFB LandXML file path.")
        Me.ButtonSetSRV.UseVisualStyleBackColor = True
        '
        'TextBoxOutINP
        '
        Me.TextBoxOutINP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOutINP.Location = New System.Drawing.Point(91, 109)
        Me.TextBoxOutINP.Name = "TextBoxOutINP"
        Me.TextBoxOutINP.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxOutINP.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.TextBoxOutINP, "Enter file path for output to GEOPAK SRV data file.")
        '
        'TextBoxOutSRV
        '
        Me.TextBoxOutSRV.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxOutSRV.Location = New System.Drawing.Point(91, 37)
        Me.TextBoxOutSRV.Name = "TextBoxOutSRV"
        Me.TextBoxOutSRV.Size = New System.Drawing.Size(488, 20)
        Me.TextBoxOutSRV.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.TextBoxOutSRV, "Enter file path for output to CAiCE SRV data file.")
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.DefaultExt = "srv"
        Me.SaveFileDialog2.Filter = "GEOPAK Data|*.inp|All Files|*.*"
        Me.SaveFileDialog2.Title = "Save output to File"
        '
        'SaveFileDialog3
        '
        Me.SaveFileDialog3.DefaultExt = "xml"
        Me.SaveFileDialog3.Filter = "LandXML Data|*.xml|All Files|*.*"
        Me.SaveFileDialog3.Title = "Save output to File"
        '
        'SaveFileDialog4
        '
        Me.SaveFileDialog4.DefaultExt = "srv"
        Me.SaveFileDialog4.Filter = "GEOPAK Data|*.inp|All Files|*.*"
        Me.SaveFileDialog4.Title = "Save output to File"
        '
        'frmLandXMLConvert
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(689, 492)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.InputPanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(700, 530)
        Me.Name = "frmLandXMLConvert"
        Me.Text = "LandXML to CAiCE / GEOPAK Conversion"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageInput.ResumeLayout(False)
        Me.TabPageOutputCAiCEOutput.ResumeLayout(False)
        Me.TabPageOutputCAICEKCPOutput.ResumeLayout(False)
        Me.TabPageOutputGeopakOutput.ResumeLayout(False)
        Me.TabPageLandXMLOutput.ResumeLayout(False)
        Me.TabPageConversionLog.ResumeLayout(False)
        Me.TabPageAbout.ResumeLayout(False)
        Me.InputPanel.ResumeLayout(False)
        Me.InputPanel.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonProcess As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TextBoxInput As System.Windows.Forms.TextBox
    Friend WithEvents ButtonInputFile As System.Windows.Forms.Button
    Friend WithEvents ButtonOutputFileSRV As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageInput As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOutputCAiCEOutput As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOutputGeopakOutput As System.Windows.Forms.TabPage
    Friend WithEvents InputPanel As System.Windows.Forms.Panel
    Friend WithEvents SaveFileDialog2 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButtonOutputFileINP As System.Windows.Forms.Button
    Friend WithEvents TextBoxOutINP As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxOutSRV As System.Windows.Forms.TextBox
    Friend WithEvents WebBrowserInput As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowserSRVOutput As System.Windows.Forms.WebBrowser
    Friend WithEvents WebBrowserINPOutput As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPageConversionLog As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowserLog As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPageAbout As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowserAbout As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonSetINP As System.Windows.Forms.Button
    Friend WithEvents ButtonSetSRV As System.Windows.Forms.Button
    Friend WithEvents TextBoxDefaultZ As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxDefaultZ As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxOrderBy As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBoxGroupBy As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonSetXML As System.Windows.Forms.Button
    Friend WithEvents ButtonOutputFileXML As System.Windows.Forms.Button
    Friend WithEvents TextBoxOutXML As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog3 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TabPageLandXMLOutput As System.Windows.Forms.TabPage
    Friend WithEvents WebBrowserGroupedOutput As System.Windows.Forms.WebBrowser
    Friend WithEvents TabPageOutputCAICEKCPOutput As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSetKCP As System.Windows.Forms.Button
    Friend WithEvents ButtonOutputFileKCP As System.Windows.Forms.Button
    Friend WithEvents TextBoxOutKCP As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog4 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents WebBrowserKCPOutput As System.Windows.Forms.WebBrowser
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents CheckBoxKCPChains As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxKCPPoints As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxXMLChains As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxXMLPoints As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxINPChains As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxINPPoints As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSRVChains As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSRVPoints As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
