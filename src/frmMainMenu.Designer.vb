Partial Class frmMainMenu
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenNetlist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenCompareNetlist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNetAndPin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPinAndNet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNetOnly As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPinAndConnections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHideVoltageNets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowNoConnectPins As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowPinDescription As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchComponents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchComponentsWithConnections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchNets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchTwoPinsOnOneNet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchNetsWithOneComponent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchNoConnectPins As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchPinCount As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchSuffix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuShowAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompare As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFindDifferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompareSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuIgnoreQuotes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIgnoreNetNameOnlyChanges As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIgnorePin1And2Swaps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPropertyEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportExplorer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuConvertCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtReport As System.Windows.Forms.TextBox
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents lblColumns As System.Windows.Forms.Label
    Friend WithEvents numColumns As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents lblPinCount As System.Windows.Forms.Label
    Friend WithEvents numLowPins As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPinCountTo As System.Windows.Forms.Label
    Friend WithEvents numHighPins As System.Windows.Forms.NumericUpDown
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenNetlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenCompareNetlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetAndPin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPinAndNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNetOnly = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPinAndConnections = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHideVoltageNets = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowNoConnectPins = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowPinDescription = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchComponents = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchComponentsWithConnections = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchNets = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchTwoPinsOnOneNet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchNetsWithOneComponent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchNoConnectPins = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchPinCount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchSuffix = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuShowAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFindDifferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompareSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuIgnoreQuotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIgnoreNetNameOnlyChanges = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIgnorePin1And2Swaps = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPropertyEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReportExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConvertCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtReport = New System.Windows.Forms.TextBox()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.lblColumns = New System.Windows.Forms.Label()
        Me.numColumns = New System.Windows.Forms.NumericUpDown()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblPinCount = New System.Windows.Forms.Label()
        Me.numLowPins = New System.Windows.Forms.NumericUpDown()
        Me.lblPinCountTo = New System.Windows.Forms.Label()
        Me.numHighPins = New System.Windows.Forms.NumericUpDown()
        Me.mnuMain.SuspendLayout()
        Me.pnlOptions.SuspendLayout()
        CType(Me.numColumns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLowPins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numHighPins, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuView, Me.mnuSearch, Me.mnuCompare, Me.mnuTools, Me.mnuHelp})
        Me.mnuMain.Name = "mnuMain"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenNetlist, Me.mnuOpenCompareNetlist, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "&File"
        '
        'mnuOpenNetlist
        '
        Me.mnuOpenNetlist.Name = "mnuOpenNetlist"
        Me.mnuOpenNetlist.Text = "&Open Netlist..."
        '
        'mnuOpenCompareNetlist
        '
        Me.mnuOpenCompareNetlist.Name = "mnuOpenCompareNetlist"
        Me.mnuOpenCompareNetlist.Text = "Open &Compare Netlist..."
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "E&xit"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNetAndPin, Me.mnuPinAndNet, Me.mnuNetOnly, Me.mnuPinAndConnections, Me.mnuViewSeparator, Me.mnuHideVoltageNets, Me.mnuShowNoConnectPins, Me.mnuShowPinDescription})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Text = "&View"
        '
        'mnuNetAndPin
        '
        Me.mnuNetAndPin.Checked = True
        Me.mnuNetAndPin.Name = "mnuNetAndPin"
        Me.mnuNetAndPin.Tag = ShowDisplayBy.NetAndPin
        Me.mnuNetAndPin.Text = "Net And Pin"
        '
        'mnuPinAndNet
        '
        Me.mnuPinAndNet.Name = "mnuPinAndNet"
        Me.mnuPinAndNet.Tag = ShowDisplayBy.PinAndNet
        Me.mnuPinAndNet.Text = "Pin And Net"
        '
        'mnuNetOnly
        '
        Me.mnuNetOnly.Name = "mnuNetOnly"
        Me.mnuNetOnly.Tag = ShowDisplayBy.NetOnly
        Me.mnuNetOnly.Text = "Net Only"
        '
        'mnuPinAndConnections
        '
        Me.mnuPinAndConnections.Name = "mnuPinAndConnections"
        Me.mnuPinAndConnections.Tag = ShowDisplayBy.PinAndConnections
        Me.mnuPinAndConnections.Text = "Pin And Connections"
        '
        'mnuHideVoltageNets
        '
        Me.mnuHideVoltageNets.CheckOnClick = True
        Me.mnuHideVoltageNets.Name = "mnuHideVoltageNets"
        Me.mnuHideVoltageNets.Text = "Hide Voltage Nets"
        '
        'mnuShowNoConnectPins
        '
        Me.mnuShowNoConnectPins.CheckOnClick = True
        Me.mnuShowNoConnectPins.Name = "mnuShowNoConnectPins"
        Me.mnuShowNoConnectPins.Text = "Show No Connect Pins"
        '
        'mnuShowPinDescription
        '
        Me.mnuShowPinDescription.CheckOnClick = True
        Me.mnuShowPinDescription.Name = "mnuShowPinDescription"
        Me.mnuShowPinDescription.Text = "Show Pin Description"
        '
        'mnuSearch
        '
        Me.mnuSearch.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchComponents, Me.mnuSearchComponentsWithConnections, Me.mnuSearchNets, Me.mnuSearchTwoPinsOnOneNet, Me.mnuSearchNetsWithOneComponent, Me.mnuSearchNoConnectPins, Me.mnuSearchPinCount, Me.mnuSearchSuffix, Me.mnuSearchSeparator, Me.mnuShowAll})
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.Text = "&Search"
        '
        'mnuSearchComponents
        '
        Me.mnuSearchComponents.Name = "mnuSearchComponents"
        Me.mnuSearchComponents.Text = "Components"
        '
        'mnuSearchComponentsWithConnections
        '
        Me.mnuSearchComponentsWithConnections.Name = "mnuSearchComponentsWithConnections"
        Me.mnuSearchComponentsWithConnections.Text = "Components With Connections"
        '
        'mnuSearchNets
        '
        Me.mnuSearchNets.Name = "mnuSearchNets"
        Me.mnuSearchNets.Text = "Nets"
        '
        'mnuSearchTwoPinsOnOneNet
        '
        Me.mnuSearchTwoPinsOnOneNet.Name = "mnuSearchTwoPinsOnOneNet"
        Me.mnuSearchTwoPinsOnOneNet.Text = "Components With Two Pins On One Net"
        '
        'mnuSearchNetsWithOneComponent
        '
        Me.mnuSearchNetsWithOneComponent.Name = "mnuSearchNetsWithOneComponent"
        Me.mnuSearchNetsWithOneComponent.Text = "Nets With One Component"
        '
        'mnuSearchNoConnectPins
        '
        Me.mnuSearchNoConnectPins.Name = "mnuSearchNoConnectPins"
        Me.mnuSearchNoConnectPins.Text = "No Connect Pins"
        '
        'mnuSearchPinCount
        '
        Me.mnuSearchPinCount.Name = "mnuSearchPinCount"
        Me.mnuSearchPinCount.Text = "Nets With Pin Count"
        '
        'mnuSearchSuffix
        '
        Me.mnuSearchSuffix.Name = "mnuSearchSuffix"
        Me.mnuSearchSuffix.Text = "Nets With _XXXXXX Suffix"
        '
        'mnuShowAll
        '
        Me.mnuShowAll.Name = "mnuShowAll"
        Me.mnuShowAll.Text = "Show All"
        '
        'mnuCompare
        '
        Me.mnuCompare.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFindDifferences, Me.mnuCompareSeparator, Me.mnuIgnoreQuotes, Me.mnuIgnoreNetNameOnlyChanges, Me.mnuIgnorePin1And2Swaps})
        Me.mnuCompare.Name = "mnuCompare"
        Me.mnuCompare.Text = "&Compare"
        '
        'mnuFindDifferences
        '
        Me.mnuFindDifferences.Name = "mnuFindDifferences"
        Me.mnuFindDifferences.Text = "Find Differences"
        '
        'mnuIgnoreQuotes
        '
        Me.mnuIgnoreQuotes.CheckOnClick = True
        Me.mnuIgnoreQuotes.Name = "mnuIgnoreQuotes"
        Me.mnuIgnoreQuotes.Text = "Ignore Quotes"
        '
        'mnuIgnoreNetNameOnlyChanges
        '
        Me.mnuIgnoreNetNameOnlyChanges.CheckOnClick = True
        Me.mnuIgnoreNetNameOnlyChanges.Name = "mnuIgnoreNetNameOnlyChanges"
        Me.mnuIgnoreNetNameOnlyChanges.Text = "Ignore Net Name Only Changes"
        '
        'mnuIgnorePin1And2Swaps
        '
        Me.mnuIgnorePin1And2Swaps.CheckOnClick = True
        Me.mnuIgnorePin1And2Swaps.Name = "mnuIgnorePin1And2Swaps"
        Me.mnuIgnorePin1And2Swaps.Text = "Ignore Pin 1 And 2 Swaps"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPropertyEditor, Me.mnuReportExplorer, Me.mnuConvertCSV})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Text = "&Tools"
        '
        'mnuPropertyEditor
        '
        Me.mnuPropertyEditor.Name = "mnuPropertyEditor"
        Me.mnuPropertyEditor.Text = "Property Editor..."
        '
        'mnuReportExplorer
        '
        Me.mnuReportExplorer.Name = "mnuReportExplorer"
        Me.mnuReportExplorer.Text = "Report Explorer..."
        '
        'mnuConvertCSV
        '
        Me.mnuConvertCSV.Name = "mnuConvertCSV"
        Me.mnuConvertCSV.Text = "Convert CSV To OrCAD Update File..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpWeb, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpWeb
        '
        Me.mnuHelpWeb.Name = "mnuHelpWeb"
        Me.mnuHelpWeb.Text = "&Help..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "&About..."
        '
        'txtReport
        '
        Me.txtReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtReport.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericMonospace, 9.0!)
        Me.txtReport.MaxLength = 0
        Me.txtReport.Multiline = True
        Me.txtReport.Name = "txtReport"
        Me.txtReport.ReadOnly = True
        Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtReport.WordWrap = False
        Me.txtReport.TabIndex = 0
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.lblColumns)
        Me.pnlOptions.Controls.Add(Me.numColumns)
        Me.pnlOptions.Controls.Add(Me.lblSearch)
        Me.pnlOptions.Controls.Add(Me.txtSearch)
        Me.pnlOptions.Controls.Add(Me.lblPinCount)
        Me.pnlOptions.Controls.Add(Me.numLowPins)
        Me.pnlOptions.Controls.Add(Me.lblPinCountTo)
        Me.pnlOptions.Controls.Add(Me.numHighPins)
        Me.pnlOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(800, 30)
        '
        'lblColumns
        '
        Me.lblColumns.Location = New System.Drawing.Point(8, 8)
        Me.lblColumns.Name = "lblColumns"
        Me.lblColumns.Size = New System.Drawing.Size(72, 16)
        Me.lblColumns.Text = "Pin Columns"
        '
        'numColumns
        '
        Me.numColumns.Location = New System.Drawing.Point(80, 5)
        Me.numColumns.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numColumns.Name = "numColumns"
        Me.numColumns.Size = New System.Drawing.Size(48, 20)
        Me.numColumns.TabIndex = 1
        Me.numColumns.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(144, 8)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(72, 16)
        Me.lblSearch.Text = "Search Text"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(216, 5)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(240, 20)
        Me.txtSearch.TabIndex = 2
        '
        'lblPinCount
        '
        Me.lblPinCount.Location = New System.Drawing.Point(472, 8)
        Me.lblPinCount.Name = "lblPinCount"
        Me.lblPinCount.Size = New System.Drawing.Size(96, 16)
        Me.lblPinCount.Text = "Pin Count From"
        '
        'numLowPins
        '
        Me.numLowPins.Location = New System.Drawing.Point(568, 5)
        Me.numLowPins.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numLowPins.Name = "numLowPins"
        Me.numLowPins.Size = New System.Drawing.Size(64, 20)
        Me.numLowPins.TabIndex = 3
        Me.numLowPins.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPinCountTo
        '
        Me.lblPinCountTo.Location = New System.Drawing.Point(640, 8)
        Me.lblPinCountTo.Name = "lblPinCountTo"
        Me.lblPinCountTo.Size = New System.Drawing.Size(24, 16)
        Me.lblPinCountTo.Text = "To"
        '
        'numHighPins
        '
        Me.numHighPins.Location = New System.Drawing.Point(664, 5)
        Me.numHighPins.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numHighPins.Name = "numHighPins"
        Me.numHighPins.Size = New System.Drawing.Size(64, 20)
        Me.numHighPins.TabIndex = 4
        Me.numHighPins.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'frmMainMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(800, 600)
        Me.Controls.Add(Me.txtReport)
        Me.Controls.Add(Me.pnlOptions)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMainMenu"
        Me.Text = "Netlist Organiser"
        Me.mnuMain.ResumeLayout(False)
        Me.pnlOptions.ResumeLayout(False)
        CType(Me.numColumns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLowPins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numHighPins, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
