Imports System.IO

Public Class PropertyTests

    ''' <summary>
    ''' Opens a netlist (unless Nothing), then the Tools menu item given, and returns the form it
    ''' shows.
    ''' </summary>
    Private Function OpenTool(ByVal netlist As String, ByVal item As String) As frmPropertyEditor
        Dim main As frmMainMenu = If(netlist Is Nothing, Netlist_Organiser.My.MyProject.Forms.frmMainMenu, OpenNetlist(netlist))
        CType(main.mnuTools.DropDownItems(item), ToolStripMenuItem).PerformClick()
        Return CType(Application.OpenForms(Application.OpenForms.Count - 1), frmPropertyEditor)
    End Function

    Private Function Row(ByVal net As String) As DataRow
        Return Netlist_Organiser.My.MyProject.Forms.frmMainMenu.np.dvPropertiesTable.Table.Rows.Find(net)
    End Function

    ''' <summary>
    ''' Presses a button that asks for a file to write, answers with a new file name and returns
    ''' the text written.
    ''' </summary>
    Private Function Saved(ByVal button As Button) As String
        Dim name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".swp")
        Dialogs.Answer(name, "Save")
        button.PerformClick()
        Saved = File.ReadAllText(name)
        File.Delete(name)
    End Function

    ''' <summary>
    ''' Shows the nets With Errors and returns the names in the table shown.
    ''' </summary>
    Private Function NetsWithErrors(ByVal editor As frmPropertyEditor) As List(Of String)
        NetsWithErrors = New List(Of String)
        editor.radbtnChangedProperties.Checked = True
        editor.btnUpdatePropertyDisplay.PerformClick()
        For Each r As DataRow In Netlist_Organiser.My.MyProject.Forms.frmMainMenu.np.dvFilteredPropertiesTable.Table.Rows
            NetsWithErrors.Add(r("NET_NAME"))
        Next
    End Function

    <Fact>
    Public Sub FindXNetsJoinsNetsThroughSeriesParts()
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuPropertyEditor")
        editor.btnFindXNets.PerformClick()
        Assert.Equal("CLK_P", Row("CLK_P")("_XNET_NAME"))
        Assert.Equal("CLK_P", Row("CLKB_P")("_XNET_NAME"))
        Assert.Equal("CLK_N", Row("CLKB_N")("_XNET_NAME"))
        Assert.Equal("", Row("NET_A")("_XNET_NAME"))
        Assert.Equal("", Row("NET_B")("_XNET_NAME"))
        Assert.Equal("CLK_1", Row("CLKB_P")("_XNET_DIFFP_NAME"))
        editor.Close()
    End Sub

    <Fact>
    Public Sub FindXNetsThroughParallelParts()
        Dim editor As frmPropertyEditor = OpenTool("odd.net", "mnuPropertyEditor")
        Assert.False(Dialogs.MessageShown(Sub() editor.btnFindXNets.PerformClick()))
        Assert.Equal("PAR_A", Row("PAR_A")("_XNET_NAME"))
        Assert.Equal("PAR_A", Row("PAR_B")("_XNET_NAME"))
        editor.Close()
    End Sub

    <Fact>
    Public Sub CopyWithSortedColumnsPutsTheXNetNameFirstAndSortsTheOthers()
        Dim Table As New DataTable
        Table.Columns.Add("NET_NAME")
        Table.Columns.Add("VOLTAGE")
        Table.Columns.Add("_XNET_NAME")
        Table.Columns.Add("ROUTE", GetType(Integer))
        Table.Rows.Add("CLK_P", "3.3", "CLK", 7)
        Dim Sorted As DataTable = XNET.CopyWithSortedColumns(New DataView(Table))
        Assert.Equal(New String() {"NET_NAME", "_XNET_NAME", "ROUTE", "VOLTAGE"}, Sorted.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
        Assert.Equal(New Object() {"CLK_P", "CLK", 7, "3.3"}, Sorted.Rows(0).ItemArray)
        Assert.Equal(GetType(Integer), Sorted.Columns("ROUTE").DataType)
    End Sub

    <Fact>
    Public Sub NetAndPropertyListsMoveAndFilter()
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuPropertyEditor")
        editor.txtFilter.Text = "CLK(*"
        editor.btnFilter.PerformClick()
        Assert.Empty(editor.listNets.Items)
        editor.txtFilter.Text = "CLK*"
        editor.btnFilter.PerformClick()
        Assert.Equal(New Object() {"CLK_N", "CLK_P", "CLKB_N", "CLKB_P"}, editor.listNets.Items.Cast(Of Object).ToArray)
        editor.listNets.SelectedIndex = 1
        editor.btnSelNetDown.PerformClick()
        Assert.Equal(New Object() {"CLK_P"}, editor.listSelectedNets.Items.Cast(Of Object).ToArray)
        Assert.DoesNotContain("CLK_P", editor.listNets.Items.Cast(Of String))
        editor.listSelectedNets.SelectedIndex = 0
        editor.btnSelNetUp.PerformClick()
        Assert.Empty(editor.listSelectedNets.Items)
        Assert.Contains("CLK_P", editor.listNets.Items.Cast(Of String))

        editor.listProperties.SelectedIndex = editor.listProperties.Items.IndexOf("VOLTAGE")
        editor.btnSelPropDown.PerformClick()
        Assert.Equal(New Object() {"VOLTAGE"}, editor.listSelectedProperties.Items.Cast(Of Object).ToArray)
        editor.listSelectedProperties.SelectedIndex = 0
        editor.btnSelPropUp.PerformClick()
        Assert.Contains("VOLTAGE", editor.listProperties.Items.Cast(Of String))

        ' the nets of the table shown, with properties, become the selected nets
        editor.radbtnNetsWithProps.Checked = True
        editor.btnUpdatePropertyDisplay.PerformClick()
        editor.btnAddNet.PerformClick()
        Assert.Equal(New Object() {"CLK_N", "CLK_P", "CLKB_N", "CLKB_P", "NET_A", "VCC"}, editor.listSelectedNets.Items.Cast(Of Object).ToArray)
        editor.Close()
    End Sub

    <Fact>
    Public Sub EachSaveWritesItsUpdateFile()
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuPropertyEditor")
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        ' a cell edited in the grid, then only CLK_P and GND with DIFFP_PHASE_TOL shown
        main.np.dvFilteredPropertiesTable.Table.Rows.Find("CLK_P")("DIFFP_PHASE_TOL") = "20"
        editor.listNets.SelectedIndices.Add(editor.listNets.Items.IndexOf("CLK_P"))
        editor.listNets.SelectedIndices.Add(editor.listNets.Items.IndexOf("GND"))
        editor.btnSelNetDown.PerformClick()
        editor.listProperties.SelectedIndex = editor.listProperties.Items.IndexOf("DIFFP_PHASE_TOL")
        editor.btnSelPropDown.PerformClick()
        editor.radbtnUserNets.Checked = True
        editor.radbtnUserProperties.Checked = True
        editor.btnUpdatePropertyDisplay.PerformClick()

        Dim Changed As String = ".lbl_DIFFP_PHASE_TOL  UpdateProperties  Nets" & vbCrLf & """{Net Name}""  ""DIFFP_PHASE_TOL""" & vbCrLf & _
            """CLK_P""  ""20""" & vbCrLf & ".End" & vbCrLf & vbCrLf & vbCrLf
        Assert.Equal(Changed.Replace(vbCrLf, Environment.NewLine), Saved(editor.btnSaveChangedProps))
        Assert.Equal(Changed.Replace(vbCrLf, Environment.NewLine), Saved(editor.btnSaveDisplayedAssignedProps))
        Assert.Contains("""CLK_P""  ""20""" & Environment.NewLine & """GND""  """"", Saved(editor.btnSaveDisplayedNetsAllProps))

        Dim Text As String = Saved(editor.btnSaveOrigProps)
        Assert.Contains("""CLK_P""  ""10""", Text)
        Assert.Contains(".lbl_VOLTAGE  UpdateProperties  Nets" & Environment.NewLine & """{Net Name}""  ""VOLTAGE""" & Environment.NewLine & _
                        """VCC""  ""3.3""" & Environment.NewLine & ".End", Text)
        Text = Saved(editor.btnSaveAssignedProperties)
        Assert.Contains("""CLK_P""  ""20""", Text)
        Assert.DoesNotContain("""GND""", Text)
        Text = Saved(editor.btnSaveAllProperties)
        Assert.Contains("""CLK_P""  ""20""", Text)
        Assert.Contains("""GND""  """"", Text)
        Assert.Contains(".lbl_VOLTAGE", Text)

        ' a file in a missing folder cannot be written: a message says so
        Dialogs.Answer(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString, "x.swp"), "Save")
        Assert.True(Dialogs.MessageShown(Sub() editor.btnSaveAllProperties.PerformClick()))
        editor.Close()
    End Sub

    <Fact>
    Public Sub AddNewPropertyAddsAColumn()
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuPropertyEditor")
        Dialogs.Answer("route", "OK")
        Dialogs.Answer(Nothing, "Yes")
        editor.btnAddNewProp.PerformClick()
        Assert.Contains("ROUTE", editor.listProperties.Items.Cast(Of String))
        Assert.Equal(DataRowState.Unchanged, Row("VCC").RowState)
        Assert.Equal("", Row("VCC")("ROUTE"))
        editor.Close()
    End Sub

    <Fact>
    Public Sub HighlightChangesAfterFindXNets()
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuPropertyEditor")
        editor.btnFindXNets.PerformClick()
        Netlist_Organiser.My.MyProject.Forms.frmMainMenu.np.dvFilteredPropertiesTable.Table.Rows.Find("NET_A")("TOTAL_ETCH_LENGTH") = "0:400"
        editor.chkboxHighlightChanges.Checked = True
        editor.radbtnChangedProperties.Checked = True
        editor.btnUpdatePropertyDisplay.PerformClick()
        Dim Shown As DataView = Netlist_Organiser.My.MyProject.Forms.frmMainMenu.np.dvFilteredPropertiesTable
        Assert.Equal(1, Shown.Count)
        Assert.Equal("Orig = ""100:500""", Shown(0).Row.GetColumnError("TOTAL_ETCH_LENGTH"))
        Assert.Contains("""NET_A""  ""0:400""", Saved(editor.btnSaveChangedProps))
        editor.Close()
    End Sub

    <Theory>
    <InlineData("lengths.rpt")>
    <InlineData("lengths_a.rpt")>
    Public Sub ReportExplorerChecksLengths(ByVal report As String)
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuReportExplorer")
        Assert.Equal("With Errors", editor.radbtnChangedProperties.Text)
        Dialogs.Answer(DataFile(report), "Open")
        editor.btnReadAllegroRpt.PerformClick()

        Assert.Equal(1000, Row("CLK_P")("_NET_ETCH_LENGTH"))
        Assert.Equal(125, Row("CLK_P")("_NET_PERCENT_MANHATTEN"))
        Assert.Equal(133, Row("CLK_N")("_NET_PERCENT_MANHATTEN"))
        Assert.Equal(1500, Row("CLKB_P")("_XNET_ETCH_LENGTH"))
        Assert.Equal(200, Row("CLK_P")("_DIFFP_SEGM_SKEW"))
        Assert.Equal("Segment Skew = Tol + 190. ", Row("CLK_P").GetColumnError("_DIFFP_SEGM_SKEW"))
        Assert.Equal("XNET Skew = Tol + 210. ", Row("CLKB_P").GetColumnError("_DIFFP_SKEW"))
        Assert.Equal("Net Tol +100", Row("NET_A").GetColumnError("_NET_ETCH_LENGTH"))
        Assert.Equal("XNET Tol +1000 = 1500", Row("CLK_P").GetColumnError("_NET_ETCH_LENGTH"))
        Assert.Equal("", Row("CLKB_N").GetColumnError("_NET_ETCH_LENGTH"))
        Assert.False(Row("NET_B").HasErrors)

        Assert.Equal(New String() {"CLK_N", "CLK_P", "CLKB_N", "CLKB_P", "NET_A"}, NetsWithErrors(editor))
        editor.Close()
    End Sub

    <Fact>
    Public Sub ReportExplorerWithATolerancePropertyButNoDiffPairs()
        Dim editor As frmPropertyEditor = OpenTool("odd.net", "mnuReportExplorer")
        Dialogs.Answer(DataFile("odd.rpt"), "Open")
        editor.btnReadAllegroRpt.PerformClick()
        Assert.Equal(630, Row("PAR_A")("_XNET_ETCH_LENGTH"))
        editor.Close()

        ' a pair added in the property editor, then the report read again
        editor = OpenTool(Nothing, "mnuPropertyEditor")
        Dialogs.Answer("differential_pair", "OK")
        Dialogs.Answer(Nothing, "Yes")
        editor.btnAddNewProp.PerformClick()
        editor.Close()
        Row("PAR_A")("DIFFERENTIAL_PAIR") = "P"
        Row("PAR_B")("DIFFERENTIAL_PAIR") = "P"
        editor = OpenTool(Nothing, "mnuReportExplorer")
        Dialogs.Answer(DataFile("odd.rpt"), "Open")
        editor.btnReadAllegroRpt.PerformClick()
        Assert.Equal(0, Row("PAR_B")("_DIFFP_SKEW"))
        editor.Close()
    End Sub

    <Fact>
    Public Sub ASecondReportReplacesTheFirst()
        Dim editor As frmPropertyEditor = OpenTool("xnet.net", "mnuReportExplorer")
        Dialogs.Answer(DataFile("lengths_a.rpt"), "Open")
        editor.btnReadAllegroRpt.PerformClick()
        Dialogs.Answer(DataFile("lengths_b.rpt"), "Open")
        editor.btnReadAllegroRpt.PerformClick()

        Assert.Equal(1100, Row("CLK_P")("_NET_ETCH_LENGTH"))
        Assert.Equal(250, Row("CLKB_P")("_NET_MANHATTAN_LENGTH"))
        Assert.Equal(115, Row("CLK_N")("_NET_PERCENT_MANHATTEN"))
        Assert.Equal(1400, Row("CLKB_P")("_XNET_ETCH_LENGTH"))
        Assert.Equal("XNET Skew = Tol + 50. ", Row("CLKB_P").GetColumnError("_DIFFP_SKEW"))
        Assert.False(Row("NET_A").HasErrors)

        Assert.Equal(New String() {"CLK_N", "CLK_P", "CLKB_N", "CLKB_P"}, NetsWithErrors(editor))
        editor.Close()
    End Sub

    <Fact>
    Public Sub ConvertCsvWritesUpdateFile()
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        Dim name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".upd")
        Dialogs.Answer(DataFile("props.csv"), "Open")
        Dialogs.Answer(name, "Save")
        main.mnuConvertCSV.PerformClick()
        Assert.Equal("""NET_NAME""   ""VOLTAGE""   " & Environment.NewLine & """VCC""   ""3.3""   " & Environment.NewLine & _
                     """GND""   ""0""   " & Environment.NewLine & """VDD""   ""1,8""   " & Environment.NewLine, File.ReadAllText(name))
        File.Delete(name)
    End Sub

    <Fact>
    Public Sub ConvertCsvStopsAtABlankFirstColumn()
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        Dim Shown As Boolean = False
        Dialogs.Answer(DataFile("blank.csv"), "Open")
        Dialogs.Answer(Nothing, "OK", Sub(f) Shown = True)
        main.mnuConvertCSV.PerformClick()
        Assert.True(Shown)
        Assert.False(File.Exists(DataFile("blank.upd")))
    End Sub
End Class
