''' <summary>
''' Groups nets joined only through series resistors or capacitors into extended nets and writes
''' each group's name, and an optional numbered pair label, into the net property table. FindXNets
''' narrows all nets to candidates, records which R or C part joins which candidates, and passes the
''' sorted candidates to CreateXNetList. That routine takes candidates from the list front, gets the
''' chain each reaches through FindConnectedNet, and names every member after one chosen net.
''' Crossed parts are removed from the shared part table, so each links nets once per run.
''' CopyWithSortedColumns separately returns a column-reordered copy of a property table.
''' </summary>
Module XNET
    Private NetListHash As NetlistHashTableClass = frmMainMenu.NetlistHash
    ''' <summary>
    ''' Read from the main form when the module is first used; CreateXNetList adds its columns and
    ''' checks the pair settings through this reference.
    ''' </summary>
    Private NetProp As NetPropertyClass = frmMainMenu.np
    Private NetlistPinData As ArrayList = frmMainMenu.NetlistData

    ''' <summary>
    ''' NetHash maps each net name to a NetlistReference whose FirstIndex to LastIndex span that
    ''' net's pins in NetPinData, so each net's pins must be contiguous there; np supplies the
    ''' voltage nets through its Voltage property hashtable and the rows that receive the results.
    ''' </summary>
    Public Sub FindXNets(ByRef NetHash As Hashtable, ByRef np As NetPropertyClass, ByRef NetPinData As ArrayList)
        Dim Netname, compname As String
        Dim otherRorC1 As String
        Dim otherRorC2 As String
        Dim pinIndex As Integer      'Index into NetPinData
        Dim lastPinIndex As Integer  'Last index into NetPinData
        Dim index As Integer 'Index for arrNetNames
        Dim Last As Integer      'Index for arrNetNames
        Dim bolFinished As Boolean
        Dim bolRC As Boolean

        Dim Item As DictionaryEntry
        Dim arrNetNames As New ArrayList
        Dim arrPropKey As New ArrayList
        Dim arrConnectedNets As ArrayList
        Dim arrPropHash As Hashtable
        Dim hashSeriesRCNets As New Hashtable
        Dim hashXnet As New Hashtable

        Dim CurrentSeriesRCNet As SeriesRCNets
        Dim CurrentPoint2PointNet As Point2PointNet


        Dim NetPropID As New NetPropertyID
        Dim tmpNetHashitem As NetlistReference
        Dim tmpNetListItem As NetlistItem
        Dim tmpNetProp As NetlistProperty

        ' Voltage net names come from each property's npName, not from the hashtable keys; with no
        ' Voltage property the list stays empty and no net or part is excluded.
        If np.PropertyNetHashTable.ContainsKey(NetPropID.Voltage) Then
            arrPropHash = np.PropertyNetHashTable.Item(NetPropID.Voltage)
            Dim itemPropEnum As IDictionaryEnumerator = arrPropHash.GetEnumerator
            While itemPropEnum.MoveNext
                Item = itemPropEnum.Current
                tmpNetProp = Item.Value
                arrPropKey.Add(tmpNetProp.npName)
            End While
        Else
            arrPropHash = New Hashtable
        End If


        Dim itemEnum As IDictionaryEnumerator = NetHash.GetEnumerator
        While itemEnum.MoveNext
            Item = itemEnum.Current
            arrNetNames.Add(Item.Key)
        End While


        ' Voltage nets are taken out of the candidates; a single Remove is enough because
        ' hashtable keys are unique.
        For Each s As String In arrPropKey
            If arrNetNames.Contains(s) Then
                arrNetNames.Remove(s)
            End If
        Next


        ' R or C parts with any pin on a voltage net are left out of the counts below, so for
        ' example a resistor from a signal net to a supply net neither counts against that net nor
        ' links it.
        arrConnectedNets = CreateRCList(NetPinData, arrPropKey)


        ' Index advances only when a net is kept: removing a net shifts the next name into the
        ' same slot, and Last shrinks by one to match.
        index = 0
        Last = arrNetNames.Count - 1
        While index <= Last
            bolFinished = False
            bolRC = True
            Dim intNumU As Integer = 0
            Dim intNumRorC As Integer = 0
            otherRorC1 = ""
            otherRorC2 = ""


            Netname = arrNetNames(index)
            tmpNetHashitem = NetHash(Netname)
            pinIndex = tmpNetHashitem.FirstIndex
            lastPinIndex = tmpNetHashitem.LastIndex
            ' Pins are counted, not distinct parts, and the scan stops once the net is
            ' disqualified; a part with two pins on one net, say R1, counts twice and fills both
            ' otherRorC1 and otherRorC2 with R1.
            While pinIndex <= lastPinIndex And bolRC
                tmpNetListItem = NetPinData.Item(pinIndex)
                ' Only the R, C and U prefixes are counted; pins of parts with any other letters
                ' neither count nor disqualify the net.
                If tmpNetListItem.CompLetters = "R" Or tmpNetListItem.CompLetters = "C" Then
                    compname = tmpNetListItem.CompLetters + CStr(tmpNetListItem.CompNum)
                    If Not arrConnectedNets.Contains(compname) Then

                        intNumRorC += 1
                        If intNumRorC = 1 Then
                            otherRorC1 = compname
                        ElseIf intNumRorC = 2 Then
                            otherRorC2 = compname
                        End If
                        If intNumRorC > 2 Then
                            bolRC = False
                        End If

                    Else
                        'Connected R or C, Ignore
                    End If
                ElseIf tmpNetListItem.CompLetters = "U" Then
                    intNumU += 1
                    If intNumU > 1 Then
                        bolRC = False
                    End If

                End If   'If comp letter = "R" or "C"
                pinIndex += 1
            End While

            ' Kept only with exactly one free R or C and one U, or exactly two free R or C and no
            ' U; pins of U1, R3 and C7, where C7 also touches a voltage net, count one and one, so
            ' that net is kept.
            If Not bolRC Or Not ((intNumRorC = 1 And intNumU = 1) Or (intNumRorC = 2 And intNumU = 0)) Then
                'is not a series RC net connected to only one component, or one RC and one U
                arrNetNames.Remove(Netname)
                Last -= 1
            Else
                'add series RC net to list
                If hashSeriesRCNets.ContainsKey(otherRorC1) Then
                    CurrentSeriesRCNet = hashSeriesRCNets.Item(otherRorC1)
                    If CurrentSeriesRCNet.NetName2 = "" Then
                        CurrentSeriesRCNet.NetName2 = Netname
                        hashSeriesRCNets.Item(otherRorC1) = CurrentSeriesRCNet
                    Else
                        MsgBox("Error " & "strRC1")
                    End If
                Else
                    CurrentSeriesRCNet.RCName = otherRorC1
                    CurrentSeriesRCNet.NetName1 = Netname
                    CurrentSeriesRCNet.NetName2 = ""
                    hashSeriesRCNets.Add(otherRorC1, CurrentSeriesRCNet)
                End If

                If Not otherRorC2 = "" Then
                    If hashSeriesRCNets.ContainsKey(otherRorC2) Then
                        CurrentSeriesRCNet = hashSeriesRCNets.Item(otherRorC2)
                        If CurrentSeriesRCNet.NetName2 = "" Then
                            CurrentSeriesRCNet.NetName2 = Netname
                            hashSeriesRCNets.Item(otherRorC2) = CurrentSeriesRCNet
                        Else
                            MsgBox("Error " & "strRC2")
                        End If
                    Else
                        CurrentSeriesRCNet.RCName = otherRorC2
                        CurrentSeriesRCNet.NetName1 = Netname
                        CurrentSeriesRCNet.NetName2 = ""
                        hashSeriesRCNets.Add(otherRorC2, CurrentSeriesRCNet)
                    End If
                End If

                ' Each kept net records its one or two free parts so FindConnectedNet can step
                ' from net to part to net.
                CurrentPoint2PointNet.NetName = Netname
                CurrentPoint2PointNet.RorC1 = otherRorC1
                CurrentPoint2PointNet.RorC2 = otherRorC2
                CurrentPoint2PointNet.XNetName = ""
                If Not hashXnet.ContainsKey(Netname) Then
                    hashXnet.Add(Netname, CurrentPoint2PointNet)
                Else
                    MsgBox("Error " & "Net and Xnet")
                End If

                index += 1
            End If

        End While  'Loop through Netnames

        ' Sorting makes CreateXNetList take head nets in alphabetical order, so each group's head
        ' is its alphabetically first remaining member.
        arrNetNames.Sort()
        CreateXNetList(arrNetNames, hashSeriesRCNets, hashXnet, np)

        If arrNetNames.Count > 0 Then arrNetNames.Clear()
        arrNetNames = Nothing
        If arrPropKey.Count > 0 Then arrPropKey.Clear()
        arrPropKey = Nothing
        If arrConnectedNets.Count > 0 Then arrConnectedNets.Clear()
        arrConnectedNets = Nothing
        If hashSeriesRCNets.Count > 0 Then hashSeriesRCNets.Clear()
        hashSeriesRCNets = Nothing
        If hashXnet.Count > 0 Then hashXnet.Clear()
        hashXnet = Nothing
        arrPropHash = Nothing
        CurrentSeriesRCNet = Nothing
        CurrentPoint2PointNet = Nothing
    End Sub

    ''' <summary>
    ''' Expects arrNetNameList sorted and empties it while writing XNet names; np supplies the rows
    ''' written and the etch length column, while new columns go through the module's NetProp.
    ''' </summary>
    Private Sub CreateXNetList(ByRef arrNetNameList As ArrayList, ByRef hashSeriesRCNets As Hashtable, ByRef hashXNets As Hashtable, ByRef np As NetPropertyClass)
        Dim i As Integer = 0
        Dim last As Integer = arrNetNameList.Count - 1
        Dim num As Integer
        Dim tmpstr As String
        Dim strHeadNet As String
        Dim tmpConnectedNets As String
        Dim tmpArr() As String
        Dim arrCons As New ArrayList
        Dim bolHasEtchLength As Boolean
        Dim NetPropID As New NetPropertyID
        Dim HighestConnectedNet As String
        Dim tmpNum As Integer
        Dim HighNum As Integer
        Dim bolHasDiffPair As Boolean
        Dim tmpDiffPairName As String
        If np.CustomProperties.Contains(NetPropID.EtchLength) Then
            bolHasEtchLength = True
        Else
            bolHasEtchLength = False
        End If
        ' This reads the module-level NetProp, while etch length is read from the np argument.
        ' Pair labels need their columns, which only the first run adds.
        If NetProp.PropertyTable.Contains(NetPropID.DiffPair) And (NetProp.CustomProperties.Contains(NetPropID.XNetDiffPair) Or Not NetProp.CustomProperties.Contains(NetPropID.XNetName)) Then
            bolHasDiffPair = True
        Else
            bolHasDiffPair = False
        End If


        ' Runs only while the XNetName column is absent, so later runs keep the added columns and
        ' skip resetting their values.
        If Not NetProp.CustomProperties.Contains(NetPropID.XNetName) Then

            NetProp.CustomProperties.Add(NetPropID.XNetName)
            NetProp.PropertyTable.Add(NetPropID.XNetName)
            NetProp.NonSelectedPropertyTable.Add(NetPropID.XNetName)
            NetProp.dvPropertiesTable.Table.Columns.Add(NetPropID.XNetName, GetType(String))

            NetProp.CustomProperties.Add(NetPropID.XNetEtchLength)
            NetProp.PropertyTable.Add(NetPropID.XNetEtchLength)
            NetProp.NonSelectedPropertyTable.Add(NetPropID.XNetEtchLength)
            NetProp.dvPropertiesTable.Table.Columns.Add(NetPropID.XNetEtchLength, GetType(Integer))

            If bolHasDiffPair Then
                NetProp.CustomProperties.Add(NetPropID.XNetDiffPair)
                NetProp.PropertyTable.Add(NetPropID.XNetDiffPair)
                NetProp.NonSelectedPropertyTable.Add(NetPropID.XNetDiffPair)
                NetProp.dvPropertiesTable.Table.Columns.Add(NetPropID.XNetDiffPair, GetType(String))

                NetProp.CustomProperties.Add(NetPropID.DiffPairSegmSkew)
                NetProp.PropertyTable.Add(NetPropID.DiffPairSegmSkew)
                NetProp.NonSelectedPropertyTable.Add(NetPropID.DiffPairSegmSkew)
                NetProp.dvPropertiesTable.Table.Columns.Add(NetPropID.DiffPairSegmSkew, GetType(Integer))
            End If

            ' Each row starts with no XNet name, zero lengths and its pair label copied from
            ' DiffPair, so nets joined to no group keep their own pair name.
            For Each r As DataRow In NetProp.dvPropertiesTable.Table.Rows
                r.Item(NetPropID.XNetName) = ""
                r.Item(NetPropID.XNetEtchLength) = 0
                If bolHasDiffPair Then
                    r.Item(NetPropID.DiffPairSegmSkew) = 0
                    r.Item(NetPropID.XNetDiffPair) = r.Item(NetPropID.DiffPair)
                End If
                ' Committed like the grouped rows below, so the new columns do not show as edits.
                r.AcceptChanges()
            Next
        End If

        NetProp.PropertyTable.Sort()
        NetProp.NonSelectedPropertyTable.Sort()


        ' i is never advanced: the head is always the first remaining name and is removed at the
        ' end of each pass, so the loop ends once last drops below zero with the list empty.
        While i <= last
            tmpDiffPairName = ""
            num = 0
            strHeadNet = arrNetNameList.Item(i)
            tmpConnectedNets = FindConnectedNet(strHeadNet, hashSeriesRCNets, hashXNets)
            arrCons.Add(strHeadNet)

            ' Extra spaces give empty tokens. They never match a listed net and are skipped, and
            ' so is the head net when parallel parts lead the chain back to it.
            tmpArr = tmpConnectedNets.Split(" ")
            For Each tmpstr In tmpArr
                ' Nets removed here are claimed by this group and never become heads themselves.
                If arrNetNameList.Contains(tmpstr) And tmpstr <> strHeadNet Then
                    arrNetNameList.Remove(tmpstr)           'Remove processed net from list
                    arrCons.Add(tmpstr)
                    last -= 1
                End If
            Next

            ' A head with no connected net forms no group, and its row keeps the values it had.
            If arrCons.Count > 1 Then

                arrCons.Sort()

                ' The net with the largest EtchLength names the group. Example: sorted A, B, C
                ' with lengths 100, 250 and 250 give C, since the later net wins a tie, and the
                ' order becomes C, A, B.
                If bolHasEtchLength Then
                    Dim row As DataRow
                    HighestConnectedNet = strHeadNet
                    ' Starting at zero, a group whose lengths are all zero picks its
                    ' alphabetically last net.
                    HighNum = 0
                    For Each tmpstr In arrCons
                        row = np.dvPropertiesTable.Table.Rows.Find(tmpstr)
                        tmpNum = row.Item(NetPropID.EtchLength)
                        If bolHasDiffPair Then
                            ' The last non-empty DiffPair in sorted order is kept as the fallback
                            ' pair name.
                            If row.Item(NetPropID.DiffPair) <> "" Then
                                tmpDiffPairName = row.Item(NetPropID.DiffPair)
                            End If
                        End If
                        If tmpNum >= HighNum Then
                            HighNum = tmpNum
                            HighestConnectedNet = tmpstr
                        End If
                    Next
                    arrCons.Remove(HighestConnectedNet)
                    arrCons.Insert(0, HighestConnectedNet)
                Else
                    ' Without etch length the order stays alphabetical, so the head net names the
                    ' group, and HighestConnectedNet marks the last net with a pair name.
                    If bolHasDiffPair Then
                        Dim row As DataRow

                        For Each tmpstr In arrCons
                            row = np.dvPropertiesTable.Table.Rows.Find(tmpstr)
                            If row.Item(NetPropID.DiffPair) <> "" Then
                                tmpDiffPairName = row.Item(NetPropID.DiffPair)
                                HighestConnectedNet = tmpstr
                            End If
                        Next
                    End If
                End If

                'get diff pair name from last selected diffnet if any

                ' add tmpDiffPairName to every line in arrCons
                If bolHasDiffPair Then
                    ' The DiffPair of HighestConnectedNet is preferred when non-empty; in the etch
                    ' length branch that is the longest net, otherwise the last net with a pair
                    ' name, which yields the same fallback.
                    If tmpDiffPairName <> "" Then
                        Dim row As DataRow
                        row = np.dvPropertiesTable.Table.Rows.Find(HighestConnectedNet)
                        If row.Item(NetPropID.DiffPair) <> "" Then
                            tmpDiffPairName = row.Item(NetPropID.DiffPair)
                        End If
                    End If
                End If

                ' Every member gets the group's first net as XNet name, and with a pair name a
                ' suffix from its position: pair CLK over C, A, B gives CLK_0, CLK_1 and CLK_2.
                For Each tmpstr In arrCons  '"If bolHasDiffPair then it should put tmpDiffPairName + 0, + 1, ... on each netname in arrCons"

                    Dim row As DataRow
                    row = np.dvPropertiesTable.Table.Rows.Find(tmpstr)
                    row.Item(NetPropID.XNetName) = arrCons.Item(0)
                    If bolHasDiffPair And Not tmpDiffPairName = "" Then
                        row.Item(NetPropID.XNetDiffPair) = tmpDiffPairName & "_" & CStr(num)
                    End If
                    row.AcceptChanges()
                    num += 1

                Next
            End If

            If arrCons.Count > 0 Then arrCons.Clear()

            ' The head net is removed last.
            If arrNetNameList.Contains(strHeadNet) Then
                arrNetNameList.Remove(strHeadNet)
                last -= 1
            Else
                MsgBox("Error " & "5")
            End If

        End While   'While i <= last

        arrCons = Nothing
        NetPropID = Nothing

    End Sub

    ''' <summary>
    ''' Walks depth first from strNetName through its still unused parts and returns the reached net
    ''' names joined by spaces, empty when none. Example: A-R1-B-R2-C with R1 holding A then B gives
    ''' "B " plus the walk from B, which crosses R2 to give "C ", so the result is "B C  ".
    ''' </summary>
    Private Function FindConnectedNet(ByVal strNetName As String, ByRef hashSeriesRCNets As Hashtable, ByRef hashXNets As Hashtable)
        Dim strRC1 As String
        Dim strRC2 As String
        Dim conNets As String = ""
        Dim CurrentSeriesRCNet As SeriesRCNets
        Dim CurrentPoint2PointNet As Point2PointNet
        If hashXNets.Contains(strNetName) Then
            CurrentPoint2PointNet = hashXNets.Item(strNetName)
            strRC1 = CurrentPoint2PointNet.RorC1
            strRC2 = CurrentPoint2PointNet.RorC2
            If Not strRC1 = "" Then
                'RC net is connected to something series
                If hashSeriesRCNets.ContainsKey(strRC1) Then
                    CurrentSeriesRCNet = hashSeriesRCNets.Item(strRC1)
                    ' The part is removed before recursing, so a loop of parts cannot recurse
                    ' forever and parallel parts are crossed only once; the removal also lasts for
                    ' later head nets.
                    hashSeriesRCNets.Remove(strRC1)


                    ' The net on the other side of the part is taken; if NetName2 was never
                    ' filled, an empty name is appended and the walk from it returns nothing.
                    If strNetName = CurrentSeriesRCNet.NetName1 Then
                        conNets = conNets & CurrentSeriesRCNet.NetName2 & " " & FindConnectedNet(CurrentSeriesRCNet.NetName2, hashSeriesRCNets, hashXNets) & " "
                    Else
                        conNets = conNets & CurrentSeriesRCNet.NetName1 & " " & FindConnectedNet(CurrentSeriesRCNet.NetName1, hashSeriesRCNets, hashXNets) & " "
                    End If
                End If
            End If

            If Not strRC2 = "" Then
                'RC net is connected to something series
                If hashSeriesRCNets.ContainsKey(strRC2) Then
                    CurrentSeriesRCNet = hashSeriesRCNets.Item(strRC2)
                    hashSeriesRCNets.Remove(strRC2)
                    If strNetName = CurrentSeriesRCNet.NetName1 Then
                        conNets = conNets & CurrentSeriesRCNet.NetName2 & " " & FindConnectedNet(CurrentSeriesRCNet.NetName2, hashSeriesRCNets, hashXNets)
                    Else
                        conNets = conNets & CurrentSeriesRCNet.NetName1 & " " & FindConnectedNet(CurrentSeriesRCNet.NetName1, hashSeriesRCNets, hashXNets)
                    End If
                End If

            End If
        End If

        Return conNets
    End Function

    ''' <summary>
    ''' Returns the sorted, distinct names, letters plus number such as R12, of every R or C part
    ''' with at least one pin on a voltage net.
    ''' </summary>
    Private Function CreateRCList(ByRef NetPinData As ArrayList, ByVal arrVoltageNets As ArrayList)
        Dim arrRC_List As New ArrayList
        Dim currentListitem As NetlistItem
        Dim tmpstr As String

        For Each currentListitem In NetPinData
            If currentListitem.CompLetters = "R" Or currentListitem.CompLetters = "C" Then
                If arrVoltageNets.Contains(currentListitem.NetName) Then
                    tmpstr = currentListitem.CompLetters + CStr(currentListitem.CompNum)
                    If Not arrRC_List.Contains(tmpstr) Then
                        arrRC_List.Add(tmpstr)
                    End If
                End If
            End If
        Next
        arrRC_List.Sort()
        Return arrRC_List
    End Function

    ''' <summary>
    ''' One free R or C part, keyed by its name in FindXNets, with the candidate nets on its two
    ''' sides; NetName2 stays empty until a second candidate uses the part.
    ''' </summary>
    Public Structure SeriesRCNets
        Public Property NetName1() As String
            Get
                Return _NetName1
            End Get
            Set(ByVal Value As String)
                _NetName1 = Value
            End Set
        End Property
        Private _NetName1 As String
        Public Property NetName2() As String
            Get
                Return _NetName2
            End Get
            Set(ByVal Value As String)
                _NetName2 = Value
            End Set
        End Property
        Private _NetName2 As String
        Private _RCName As String
        Public Property RCName() As String
            Get
                Return _RCName
            End Get
            Set(ByVal Value As String)
                _RCName = Value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' One candidate net with its free parts; RorC2 is empty when the net has one part and one U.
    ''' </summary>
    Public Structure Point2PointNet
        Private _RorC1 As String
        Private _RorC2 As String
        Private _NetName As String
        Public Property NetName() As String
            Get
                Return _NetName
            End Get
            Set(ByVal Value As String)
                _NetName = Value
            End Set
        End Property
        Private _XNetName As String
        Public Property XNetName() As String
            Get
                Return _XNetName
            End Get
            Set(ByVal Value As String)
                _XNetName = Value
            End Set
        End Property
        Public Property RorC1() As String
            Get
                Return _RorC1
            End Get
            Set(ByVal Value As String)
                _RorC1 = Value
            End Set
        End Property
        Public Property RorC2() As String
            Get
                Return _RorC2
            End Get
            Set(ByVal Value As String)
                _RorC2 = Value
            End Set
        End Property
    End Structure
    ''' <summary>
    ''' Returns a copy of the view's table with the net name column first, XNetName next when
    ''' present, and the rest alphabetical; the view's own table keeps its order. Example: NetName,
    ''' Voltage, EtchLength, XNetName become NetName, XNetName, EtchLength, Voltage.
    ''' </summary>
    Public Function CopyWithSortedColumns(ByRef dvPropTable As System.Data.DataView)
        Dim col As DataColumn
        Dim arrTempColumnNames As ArrayList = New ArrayList()

        Dim NetPropID As New NetPropertyID()


        For Each col In dvPropTable.Table.Columns
            If col.ColumnName <> NetPropID.NetName Then
                arrTempColumnNames.Add(col.ColumnName)
            End If
        Next

        arrTempColumnNames.Sort()
        If arrTempColumnNames.Contains(NetPropID.XNetName) Then
            arrTempColumnNames.Remove(NetPropID.XNetName)
            arrTempColumnNames.Insert(0, NetPropID.XNetName)
        End If
        Dim i As Integer

        Dim SortedTable As DataTable = dvPropTable.Table.Copy()
        Dim cols As DataColumnCollection = SortedTable.Columns
        ' Each column moves, with its data and type, to its place after the net name column.
        For i = 1 To SortedTable.Columns.Count - 1
            ' The table must contain the NetName column, so the list holds exactly one name for
            ' each ordinal from 1 to the last, and the net name column is left at ordinal 0.
            col = cols.Item(arrTempColumnNames.Item(i - 1))
            col.SetOrdinal(i)
        Next
        Return SortedTable
    End Function

End Module
