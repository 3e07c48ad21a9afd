Public Class CompareTests

    ''' <summary>
    ''' Opens new.net and, as its compare netlist, old.net, then runs Compare > Find Differences
    ''' with the options given and returns the report's lines.
    ''' </summary>
    Private Function FindDifferences(ByVal ignoreQuotes As Boolean, ByVal ignoreNetNames As Boolean, ByVal ignoreSwaps As Boolean) As List(Of String)
        Dim main As frmMainMenu = OpenNetlist("new.net")
        Dialogs.Answer(DataFile("old.net"), "Open")
        main.mnuOpenCompareNetlist.PerformClick()
        main.mnuIgnoreQuotes.Checked = ignoreQuotes
        main.mnuIgnoreNetNameOnlyChanges.Checked = ignoreNetNames
        main.mnuIgnorePin1And2Swaps.Checked = ignoreSwaps
        main.mnuFindDifferences.PerformClick()
        Return ReportLines(main)
    End Function

    <Fact>
    Public Sub DifferenceReportLabelsEachChange()
        Dim Lines As List(Of String) = FindDifferences(False, False, False)
        ' by net
        Assert.Contains("RESET SPARE U2.2 pin Pin connection changed", Lines)
        Assert.Contains("GND C2.2 + Added new pin", Lines)
        Assert.Contains(" RESET U1.9 - Deleted old pin", Lines)
        Assert.Contains("DATA1 DAT1 U1.5 net Net name only changed", Lines)
        Assert.Contains("VCC 'VCC' U1.14 node 3 pins on node have changed net connection", Lines)
        Assert.Contains("CLK_P_B CLK_P R1.1 swap Pins 1 and 2 of the component have been swapped", Lines)
        ' by pin
        Assert.Contains("U2.2 RESET SPARE pin Pin connection changed", Lines)
        Assert.Contains("U1.9 RESET - Deleted old pin", Lines)
        Assert.Contains("R1.2 CLK_P CLK_P_B swap Pins 1 and 2 of the component have been swapped", Lines)

        ' the View menu shows the input netlist again
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        main.mnuNetAndPin.PerformClick()
        Assert.Contains("DATA1 U1.4 U1.5 U2.5 ", ReportLines(main))
    End Sub

    <Fact>
    Public Sub ByNetListingFollowsInputNetsWithDeletedPinsLast()
        Dim Lines As List(Of String) = FindDifferences(False, False, False)
        Dim Row As Integer = Lines.IndexOf("Input Net Compare Net Pin Comments") + 2
        Dim Nets As New List(Of String)
        Do While Lines(Row) <> ""
            Nets.Add(Lines(Row).Split(" "c)(0))
            Row += 1
        Loop
        Assert.Equal(New String() {"CLK_P", "CLK_P_B", "DATA1", "DATA1", "DATA1", "GND", "RESET", "VCC", "VCC", "VCC", "VCC", ""}, Nets)
    End Sub

    <Fact>
    Public Sub EachOptionRemovesItsChanges()
        Dim Lines As List(Of String) = FindDifferences(True, False, False)
        Assert.DoesNotContain(Lines, Function(l) l.Contains("'VCC'"))
        Assert.Contains("VCC C2.1 + Added new pin", Lines)
        Assert.Contains("DATA1 DAT1 U1.5 net Net name only changed", Lines)

        Lines = FindDifferences(False, True, False)
        Assert.DoesNotContain(Lines, Function(l) l.Contains("DAT1"))
        Assert.Contains("VCC 'VCC' U1.14 node 3 pins on node have changed net connection", Lines)

        Lines = FindDifferences(False, False, True)
        Assert.DoesNotContain(Lines, Function(l) l.Contains("swap"))
        Assert.Contains("RESET SPARE U2.2 pin Pin connection changed", Lines)
    End Sub
End Class
