Public Class NetlistTests

    Private Function Pin(ByVal main As frmMainMenu, ByVal name As String) As NetlistItem
        For Each Item As NetlistItem In main.NetlistData
            If Item.PinName = name Then Return Item
        Next
        Throw New Xunit.Sdk.XunitException("no pin " & name)
    End Function

    <Fact>
    Public Sub OpenNetlistReadsPinsNetsAndProperties()
        OpenNetlist("board.net")
        Dim main As frmMainMenu = OpenNetlist("board.net")

        Assert.Equal(22, main.NetlistData.Count)
        Dim Item As NetlistItem = Pin(main, "R3.2")
        Assert.Equal("DATA10", Item.NetName)
        Assert.Equal("DATA", Item.NetNameLetters)
        Assert.Equal(10, Item.NetNameNum)
        Assert.Equal("R", Item.CompLetters)
        Assert.Equal(3, Item.CompNum)
        Assert.Equal(2, Item.CompPinNum)
        Assert.True(Item.DisplayField)
        Item = Pin(main, "U2.8")
        Assert.Equal("'N/C'", Item.NetName)
        Assert.True(Item.IsNoConnect)
        Assert.False(Item.DisplayField)

        Dim Net As NetlistReference = main.NetlistHash("CLK_P")
        Assert.Equal(3, Net.NoOfPins)
        Assert.Equal(10, main.NetlistHash.NetListHashTable.Count)
        Assert.True(CType(main.np.PropertyNetHashTable("VOLTAGE"), Hashtable).ContainsKey("VCC"))
        Assert.Equal("CLK", main.np.dvPropertiesTable.Table.Rows.Find("CLK_N")("DIFFERENTIAL_PAIR"))
        Assert.Equal(10, main.np.NetTable.Count)
    End Sub

    <Fact>
    Public Sub PropertyLinesWithoutNetsOrEndingInACommaAndNetsDifferingInCase()
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        main.Show()
        Dialogs.Answer(DataFile("odd.net"), "Open")
        Assert.False(Dialogs.MessageShown(Sub() main.mnuOpenNetlist.PerformClick()))
        Assert.Equal("3.3", main.np.dvPropertiesTable.Table.Rows.Find("VCC")("VOLTAGE"))
        Assert.Equal("", main.np.dvPropertiesTable.Table.Rows.Find("vcc")("VOLTAGE"))
    End Sub

    <Fact>
    Public Sub EachLayoutShowsTheNetlist()
        Dim main As frmMainMenu = OpenNetlist("board.net")
        main.numColumns.Value = 2
        Dim Lines As List(Of String) = ReportLines(main)
        ' DATA2 comes before DATA10; a net wraps after two pins; no-connect pins are hidden
        Assert.True(Lines.IndexOf("DATA2 U1.2 U1.8 ") < Lines.IndexOf("DATA10 R3.2 U1.1 "))
        Assert.Contains("CLK_P R1.1 U1.3 ", Lines)
        Assert.Contains("CLK_P U2.12 ", Lines)
        Assert.DoesNotContain(Lines, Function(l) l.Contains("U2.8"))

        Assert.Contains("VCC C1.1 R3.1 ", Lines)
        main.mnuHideVoltageNets.Checked = True
        Lines = ReportLines(main)
        Assert.DoesNotContain(Lines, Function(l) l.StartsWith("VCC"))
        main.mnuHideVoltageNets.Checked = False

        main.mnuPinAndNet.PerformClick()
        Lines = ReportLines(main)
        Assert.True(Lines.IndexOf("U1.3 CLK_P") < Lines.IndexOf("U2.12 CLK_P"))

        main.mnuNetOnly.PerformClick()
        Lines = ReportLines(main)
        Assert.Equal(1, Lines.FindAll(Function(l) l = "VCC").Count)

        main.mnuPinAndConnections.PerformClick()
        Lines = ReportLines(main)
        Assert.Equal(New String() {"C1.1", "C1.2", "R1.1", "R1.2", "R2.1", "R2.2", "R3.1", "R3.2", "U1.1", "U1.2", "U1.3"}, _
                     Lines.FindAll(Function(l) l Like "[CRU]#.#* *").ConvertAll(Function(l) l.Split(" "c)(0)).GetRange(0, 11).ToArray)
        Assert.Contains("U1.3 CLK_P R1.1 ", Lines)
        main.numColumns.Value = 3
        Assert.Contains("U1.3 CLK_P R1.1 U2.12 ", ReportLines(main))
    End Sub

    <Fact>
    Public Sub PinDescriptionComesFromPstchip()
        Dim main As frmMainMenu = OpenNetlist("board.net")
        main.mnuPinAndNet.PerformClick()
        main.mnuShowPinDescription.Checked = True
        Dim Lines As List(Of String) = ReportLines(main)
        Assert.Contains("U1.3 1Y Output CLK_P", Lines)
        Assert.Contains("U2.12 1A Input CLK_P", Lines)
        Assert.Contains("U1.7 GND Power GND", Lines)
        Assert.Contains("R1.1 A Passive CLK_P", Lines)
        Assert.Contains("C1.1 VCC", Lines)
    End Sub
End Class
