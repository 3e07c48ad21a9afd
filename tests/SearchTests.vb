''' <summary>
''' Tests for the Search menu. Each test uses Marked to load board.net, run one search item and read
''' back the marked pins, then compares them with a fixed list. Some tests also read report lines
''' from the default frmMainMenu instance after the search.
''' </summary>
Public Class SearchTests

    ''' <summary>
    ''' Runs a Search menu item on board.net with the search text given and returns the pins it
    ''' marked, sorted.
    ''' </summary>
    Private Function Marked(ByVal item As String, Optional ByVal text As String = "") As String
        Dim main As frmMainMenu = OpenNetlist("board.net")
        Dim Pins As New List(Of String)
        main.txtSearch.Text = text
        ' The menu item is found by its Name key in the drop-down collection, and clicking it runs
        ' the search. The search text must be set before the click.
        CType(main.mnuSearch.DropDownItems(item), ToolStripMenuItem).PerformClick()
        For Each Pin As NetlistItem In main.NetlistData
            If Pin.DisplayField Then Pins.Add(Pin.PinName)
        Next
        ' An ordinal sort puts "U1.14" before "U1.2", so the expected strings follow that order.
        Pins.Sort(StringComparer.Ordinal)
        Return String.Join(" ", Pins)
    End Function

    <Fact>
    Public Sub ComponentsAndShowAll()
        Assert.Equal("U1.1 U1.14 U1.2 U1.3 U1.6 U1.7 U1.8", Marked("mnuSearchComponents", "U1"))
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        Assert.Contains("$$$ Search For Components : U1", ReportLines(main))
        ' Only U1 pins appear on the clock nets here because the search was limited to U1. Report
        ' lines end with a trailing space.
        Assert.Equal(New String() {"CLK_N U1.6 ", "CLK_P U1.3 "}, ReportLines(main).FindAll(Function(l) l.StartsWith("CLK")))

        ' After Show All, the CLK_P line lists every pin on the net again, not just the U1 pin.
        main.mnuShowAll.PerformClick()
        Assert.Contains("$$$ Search No Data", ReportLines(main))
        Assert.Contains("CLK_P R1.1 U1.3 U2.12 ", ReportLines(main))
    End Sub

    <Fact>
    Public Sub ComponentWildcardsAndSeveralPatterns()
        Assert.Equal("R1.1 R1.2 R2.1 R2.2 R3.1 R3.2", Marked("mnuSearchComponents", "R*"))
        Assert.Equal("C1.1 C1.2 R2.1 R2.2", Marked("mnuSearchComponents", "C1 R2"))
        ' "U" alone marks nothing, while "R*" matches with its wildcard.
        Assert.Equal("", Marked("mnuSearchComponents", "U"))
    End Sub

    <Fact>
    Public Sub ComponentsWithConnections()
        ' R2's own pins are listed along with the pins of other parts on R2's nets (U1.6 and
        ' U2.4).
        Assert.Equal("R2.1 R2.2 U1.6 U2.4", Marked("mnuSearchComponentsWithConnections", "R2"))
    End Sub

    <Fact>
    Public Sub NetsByNameAndWildcard()
        Assert.Equal("R1.2 U1.2 U1.8 U2.5", Marked("mnuSearchNets", "NET_A DATA2"))
        Assert.Equal("R1.1 R2.1 U1.3 U1.6 U2.12", Marked("mnuSearchNets", "CLK*"))
        Assert.Equal("", Marked("mnuSearchNets", "CLK"))
        Assert.Equal("", Marked("mnuSearchNets", "DATA(*"))
    End Sub

    <Fact>
    Public Sub ComponentsWithTwoPinsOnOneNet()
        Assert.Equal("U1.2 U1.8", Marked("mnuSearchTwoPinsOnOneNet"))
    End Sub

    <Fact>
    Public Sub NetsWithOneComponent()
        Assert.Equal("U1.2 U1.8 U2.6 U2.8", Marked("mnuSearchNetsWithOneComponent"))
    End Sub

    <Fact>
    Public Sub NoConnectPinsAreShown()
        Assert.Equal("U2.8", Marked("mnuSearchNoConnectPins"))
        Assert.Contains("'N/C' U2.8 ", ReportLines(Netlist_Organiser.My.MyProject.Forms.frmMainMenu))
    End Sub

    <Fact>
    Public Sub NetsWithPinCount()
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        main.numLowPins.Value = 3
        ' Equal bounds of 3 select nets with exactly three pins. The six expected pins are CLK_P
        ' (R1.1 U1.3 U2.12) plus one other three-pin net.
        main.numHighPins.Value = 3
        Assert.Equal("C1.2 R1.1 U1.3 U1.7 U2.12 U2.7", Marked("mnuSearchPinCount"))
        Assert.Contains("$$$ Search For Nets With Pin Count : 3 To 3", ReportLines(main))
    End Sub

    <Fact>
    Public Sub NetsWithSuffix()
        Assert.Equal("R1.2 U2.5 U2.6", Marked("mnuSearchSuffix"))
    End Sub
End Class
