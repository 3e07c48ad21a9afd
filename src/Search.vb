''' <summary>
''' Marks rows of a netlist list for display according to different search rules, with one public
''' routine for each kind of search. Most routines sort the list, call resetDisplayFields to clear
''' the flags, and then set DisplayField on the matching NetlistItem rows, writing each changed item
''' back into the list. Net-level results come from NetlistHashTableClass entries, whose FirstIndex
''' and LastIndex are used through highlightSingleNet and highlightData as an inclusive row range in
''' the list after it has been sorted by net name. Text searches split the input with EnhancedSplit
''' and mark the rows that match any token.
''' </summary>
Module Search

    Public strSearchType As String = "Search No Data"


    ''' <summary>
    ''' Splits on any of the given characters and drops the empty pieces that consecutive, leading
    ''' or trailing delimiters produce; for example, "U1  R*" split on space gives "U1", "", "R*"
    ''' and returns only "U1" and "R*". An empty input yields an empty list.
    ''' </summary>
    Private Function EnhancedSplit(ByVal stringToSplit As String, ByVal delimiters() As Char) As ArrayList
        Dim ReturnedString() As String
        Dim return_ArrayList As New ArrayList

        ReturnedString = stringToSplit.Split(delimiters)
        For Each s As String In ReturnedString
            If s <> String.Empty Then
                return_ArrayList.Add(s)
            End If
        Next
        Return return_ArrayList
    End Function


    ''' <summary>
    ''' Marks rows whose component reference, CompLetters followed by CompNum, matches any token of
    ''' the search text; with boolWithConnections the whole net of each matched row is marked
    ''' instead of the row alone. Flags accumulate across tokens because they are reset only once,
    ''' before the loop.
    ''' </summary>
    Public Sub SearchForComponent(ByVal strSearchText As String, ByRef NetlistDataTable As ArrayList, ByVal NetHashTable As NetlistHashTableClass, ByVal boolWithConnections As Boolean)
        Dim intCurrentIndex As Integer
        Dim currentNetlistItem As NetlistItem
        Dim strNetName As String
        Dim returned_ArrayList As ArrayList

        currentNetlistItem = New NetlistItem
        ' Tokens are separated by spaces and by each character of Environment.NewLine.
        returned_ArrayList = EnhancedSplit(strSearchText, (" " & Environment.NewLine).ToCharArray)
        ' The net-name sort must come before highlightSingleNet, whose hash ranges are applied as
        ' row positions in this order.
        NetlistDataTable.Sort(New DataComparer(DataCompareType.NetName))
        resetDisplayFields(NetlistDataTable, False)

        ' The ByVal parameter is reused as the loop variable, so the caller's string is left
        ' unchanged.
        For Each strSearchText In returned_ArrayList
            ' Every character but "*" is taken literally.
            strSearchText = System.Text.RegularExpressions.Regex.Escape(strSearchText.Replace("""", ""))

            ' The escaped wildcard "\*" becomes up to 40 non-space characters and the pattern is
            ' anchored, so "R1*" becomes ^R1\S{0,40}$, which matches R1, R10 and R123 but not UR1.
            strSearchText = "^" & strSearchText.Replace("\*", "\S{0,40}") & "$"
            Dim rxer As New System.Text.RegularExpressions.Regex(strSearchText)
            For intCurrentIndex = 0 To NetlistDataTable.Count - 1
                currentNetlistItem = CType(NetlistDataTable(intCurrentIndex), NetlistItem)
                ' The component reference is matched, not NetName, even though the list is sorted
                ' by net.
                strNetName = currentNetlistItem.CompLetters & currentNetlistItem.CompNum.ToString
                If rxer.IsMatch(strNetName) Then
                    If boolWithConnections Then
                        highlightSingleNet(NetlistDataTable, NetHashTable, currentNetlistItem.NetName)
                    Else
                        currentNetlistItem.DisplayField = True
                        ' Storing the item back keeps the flag when NetlistItem is a value type,
                        ' since CType then returns a copy of the list element.
                        NetlistDataTable(intCurrentIndex) = currentNetlistItem
                    End If
                End If
            Next
            rxer = Nothing
        Next

        returned_ArrayList.Clear()
        returned_ArrayList = Nothing

        currentNetlistItem = Nothing
    End Sub

    ''' <summary>
    ''' Marks pairs of consecutive rows in the same net that belong to the same component, such as
    ''' two pins of U1 both on GND. Only adjacent rows are compared, so the result depends on the
    ''' NetAndPinName sort placing one component's rows within a net next to each other.
    ''' </summary>
    Public Sub SearchForComp2PinsSameNet(ByRef NetlistDataTable As ArrayList)
        Dim currentNetlistItem As NetlistItem
        Dim intCurrentIndex As Integer = 0
        Dim tstComponent As String
        Dim tstNetname As String = ""
        Dim strPreviousComp As String = ""

        currentNetlistItem = New NetlistItem
        NetlistDataTable.Sort(New DataComparer(DataCompareType.NetAndPinName))
        resetDisplayFields(NetlistDataTable, False)

        While intCurrentIndex < NetlistDataTable.Count
            currentNetlistItem = CType(NetlistDataTable(intCurrentIndex), NetlistItem)
            tstComponent = currentNetlistItem.CompLetters & CType(currentNetlistItem.CompNum, String)
            ' A new net only records its name, so the first row of a net is never compared with
            ' the last row of the previous net.
            If tstNetname <> currentNetlistItem.NetName Then
                tstNetname = currentNetlistItem.NetName
            Else
                ' Both the current row and the previous one are marked, so three adjacent rows of
                ' one component mark all three.
                If tstComponent = strPreviousComp Then
                    currentNetlistItem.DisplayField = True
                    NetlistDataTable(intCurrentIndex) = currentNetlistItem

                    currentNetlistItem = CType(NetlistDataTable(intCurrentIndex - 1), NetlistItem)
                    currentNetlistItem.DisplayField = True
                    NetlistDataTable(intCurrentIndex - 1) = currentNetlistItem
                End If
            End If
            strPreviousComp = tstComponent
            intCurrentIndex += 1
        End While
        currentNetlistItem = Nothing
    End Sub

    ''' <summary>
    ''' Marks every row of each net whose rows all belong to one component, including nets with a
    ''' single row. The rows of the current net span intFirstIndex to intLastIndex, and
    ''' boolStringNotMatched is set once any row's component differs from the row before it in the
    ''' same net.
    ''' </summary>
    Public Sub SearchForNetsWithOneComponent(ByRef NetlistDataTable As ArrayList)
        Dim currentNetlistItem As NetlistItem
        currentNetlistItem = New NetlistItem
        Dim strCurrentNetName As String
        Dim boolStringNotMatched As Boolean = False
        Dim intLineCount As Integer = 0
        Dim intFirstIndex As Integer = 0
        ' Starting the range at 0 to -1 makes the flush triggered by the first row mark nothing.
        Dim intLastIndex As Integer = -1
        Dim strPrevNetname As String = ""
        Dim strCurrentComp As String
        Dim strPreviousComp As String = ""
        Dim intCount As Integer

        NetlistDataTable.Sort(New DataComparer(DataCompareType.NetAndPinName))
        resetDisplayFields(NetlistDataTable, False)

        While intLineCount < NetlistDataTable.Count
            currentNetlistItem = CType(NetlistDataTable(intLineCount), NetlistItem)
            strCurrentNetName = currentNetlistItem.NetName
            strCurrentComp = currentNetlistItem.CompLetters & CType(currentNetlistItem.CompNum, String)
            If strPrevNetname <> currentNetlistItem.NetName Then
                strPrevNetname = currentNetlistItem.NetName
                ' On each net change the finished net is flushed before the range restarts at this
                ' row.
                If Not boolStringNotMatched Then
                    For intCount = intFirstIndex To intLastIndex
                        currentNetlistItem = CType(NetlistDataTable(intCount), NetlistItem)
                        currentNetlistItem.DisplayField = True
                        NetlistDataTable(intCount) = currentNetlistItem
                    Next
                End If
                intFirstIndex = intLineCount
                intLastIndex = intLineCount
                boolStringNotMatched = False
            Else
                ' Once a different component appears, the flag stays set for the rest of the net,
                ' so intLastIndex no longer matters.
                If strCurrentComp <> strPreviousComp Then
                    boolStringNotMatched = True
                Else
                    intLastIndex = intLineCount
                End If
            End If
            strPreviousComp = strCurrentComp
            intLineCount += 1
        End While
        ' The last net has no following net change to flush it, so it is handled here; for an
        ' empty list the range 0 to -1 marks nothing.
        If Not boolStringNotMatched Then
            For intCount = intFirstIndex To intLastIndex
                currentNetlistItem = CType(NetlistDataTable(intCount), NetlistItem)
                currentNetlistItem.DisplayField = True
                NetlistDataTable(intCount) = currentNetlistItem
            Next
        End If
        currentNetlistItem = Nothing
    End Sub

    ''' <summary>
    ''' Marks the rows of nets named by the tokens of the search text. A token without "*" is an
    ''' exact key lookup in the hash table and marks that net's row range; a token with "*" is
    ''' matched as a pattern against every row's NetName.
    ''' </summary>
    Public Sub SearchForNets(ByVal strSearchText As String, ByRef NetlistDataTable As ArrayList, ByVal NetHashTable As NetlistHashTableClass)
        Dim intCurrentIndex As Integer
        Dim returned_ArrayList As ArrayList
        Dim currentNetlistItem As NetlistItem
        Dim netHashReference As NetlistReference

        currentNetlistItem = New NetlistItem
        netHashReference = New NetlistReference

        returned_ArrayList = EnhancedSplit(strSearchText, (" " & Environment.NewLine).ToCharArray)
        NetlistDataTable.Sort(New DataComparer(DataCompareType.NetName))
        resetDisplayFields(NetlistDataTable, False)

        For Each strSearchText In returned_ArrayList
            If strSearchText.IndexOf("*") = -1 Then
                If NetHashTable.NetListHashTable.ContainsKey(strSearchText) Then
                    netHashReference = CType(NetHashTable.NetListHashTable(strSearchText), NetlistReference)
                    highlightData(NetlistDataTable, netHashReference.FirstIndex, netHashReference.LastIndex)
                End If
            Else
                ' Every character but "*" is taken literally, so bus names such as "D(0)" or
                ' "A[1]" work.
                strSearchText = System.Text.RegularExpressions.Regex.Escape(strSearchText.Replace("""", ""))

                ' Here "*" matches any run of characters, spaces included and with no length
                ' limit, unlike the component search; "D*" becomes ^D.*$ and matches D, D(0) and
                ' DATA.
                strSearchText = "^" & strSearchText.Replace("\*", ".*") & "$"
                Dim rxer As New System.Text.RegularExpressions.Regex(strSearchText)
                For intCurrentIndex = 0 To NetlistDataTable.Count - 1
                    currentNetlistItem = CType(NetlistDataTable(intCurrentIndex), NetlistItem)
                    If rxer.IsMatch(currentNetlistItem.NetName) Then
                        currentNetlistItem.DisplayField = True
                        NetlistDataTable(intCurrentIndex) = currentNetlistItem
                    End If
                Next
                rxer = Nothing
            End If
        Next

        returned_ArrayList.Clear()
        returned_ArrayList = Nothing

        currentNetlistItem = Nothing
        netHashReference = Nothing
    End Sub


    ''' <summary>
    ''' Marks rows intFirstIndex through intLastIndex inclusive; for a range of 3 to 5, rows 3, 4
    ''' and 5 are set, and a range whose first index is above the last marks nothing.
    ''' </summary>
    Private Sub highlightData(ByRef NetlistDataTable As ArrayList, ByVal intFirstIndex As Integer, ByVal intLastIndex As Integer)
        Dim intCount As Integer
        Dim currentNetlistItem As NetlistItem

        currentNetlistItem = New NetlistItem

        ' Ranges starting below 0 or ending past the last row are skipped entirely rather than
        ' clipped.
        If intFirstIndex > -1 And intLastIndex < NetlistDataTable.Count Then
            For intCount = intFirstIndex To intLastIndex
                currentNetlistItem = CType(NetlistDataTable(intCount), NetlistItem)
                currentNetlistItem.DisplayField = True
                NetlistDataTable(intCount) = currentNetlistItem
            Next
        End If

        currentNetlistItem = Nothing
    End Sub

    ''' <summary>
    ''' Marks every row of the named net using its range from the hash table; a name that is not a
    ''' key marks nothing.
    ''' </summary>
    Private Sub highlightSingleNet(ByRef NetlistDataTable As ArrayList, ByVal NetHashTable As NetlistHashTableClass, ByVal strNetName As String)
        Dim intFirstIndex As Integer
        Dim intLastIndex As Integer
        Dim netHashReference As NetlistReference

        netHashReference = New NetlistReference

        If NetHashTable.NetListHashTable.ContainsKey(strNetName) Then
            netHashReference = CType(NetHashTable.NetListHashTable(strNetName), NetlistReference)
            intFirstIndex = netHashReference.FirstIndex
            intLastIndex = netHashReference.LastIndex
            highlightData(NetlistDataTable, intFirstIndex, intLastIndex)
        End If

        netHashReference = Nothing
    End Sub

    ''' <summary>
    ''' Sets DisplayField to IsNoConnect on each row, clearing it on the others, so no reset or sort
    ''' is needed and row order is kept.
    ''' </summary>
    Public Sub FindPinsThatAreNoConnect(ByRef NetlistDataTable As ArrayList)
        Dim intIndex As Integer
        Dim noConnectItem As NetlistItem

        noConnectItem = New NetlistItem

        For intIndex = 0 To NetlistDataTable.Count - 1
            noConnectItem = CType(NetlistDataTable.Item(intIndex), NetlistItem)
            noConnectItem.DisplayField = noConnectItem.IsNoConnect
            NetlistDataTable.Item(intIndex) = noConnectItem
        Next

        noConnectItem = Nothing
    End Sub

    ''' <summary>
    ''' Marks the rows of each net whose NoOfPins lies in the inclusive range intLowPinCount to
    ''' intHighPinCount; 1 to 1 selects single-pin nets, and a low bound above the high bound
    ''' selects none.
    ''' </summary>
    Public Sub findNetsWithPinCount(ByRef NetlistDataTable As ArrayList, ByVal tstNetlistHashTable As NetlistHashTableClass, ByVal intLowPinCount As Integer, ByVal intHighPinCount As Integer)
        Dim intTotalPins As Integer
        Dim intDataStartIndex As Integer
        Dim intDataEndIndex As Integer
        Dim tstNetData As NetlistReference
        Dim hashEntry As DictionaryEntry
        Dim HashTableEnum As IDictionaryEnumerator

        tstNetData = New NetlistReference
        NetlistDataTable.Sort(New DataComparer(DataCompareType.NetName))
        resetDisplayFields(NetlistDataTable, False)

        HashTableEnum = tstNetlistHashTable.NetListHashTable.GetEnumerator
        While HashTableEnum.MoveNext
            hashEntry = CType(HashTableEnum.Current, DictionaryEntry)
            tstNetData = CType(hashEntry.Value, NetlistReference)
            intTotalPins = tstNetData.NoOfPins
            If intLowPinCount <= intTotalPins And intHighPinCount >= intTotalPins Then
                intDataStartIndex = tstNetData.FirstIndex
                intDataEndIndex = tstNetData.LastIndex
                highlightData(NetlistDataTable, intDataStartIndex, intDataEndIndex)
            End If
        End While

        tstNetData = Nothing
    End Sub

    ''' <summary>
    ''' For each net with a numeric suffix, removes the suffix and marks every other net whose name
    ''' starts with what remains, marking the suffixed net too when at least one was found. Each
    ''' suffixed net scans the whole table again through a second enumerator.
    ''' </summary>
    Public Sub findNetsWith_XXXXXX(ByRef NetlistDataTable As ArrayList, ByVal NetHashTable As NetlistHashTableClass)
        Dim strNetname As String
        Dim strSearchNetname As String
        Dim strCompareNetname As String
        Dim tstNetData As NetlistReference
        Dim tstCompareNet As NetlistReference
        Dim hashEntry As DictionaryEntry
        Dim compHashEntry As DictionaryEntry
        Dim hashTableEnum As IDictionaryEnumerator
        Dim compHashEnum As IDictionaryEnumerator
        Dim boolHighLightSource As Boolean = False
        ' Matches names ending in an underscore followed by 6 to 10 digits, such as CLK_1234567.
        Dim rxer As New System.Text.RegularExpressions.Regex("_\d{6,10}$")

        tstNetData = New NetlistReference
        tstCompareNet = New NetlistReference

        NetlistDataTable.Sort(New DataComparer(DataCompareType.NetName))
        resetDisplayFields(NetlistDataTable, False)

        hashTableEnum = NetHashTable.NetListHashTable.GetEnumerator
        While hashTableEnum.MoveNext
            hashEntry = CType(hashTableEnum.Current, DictionaryEntry)
            tstNetData = CType(hashEntry.Value, NetlistReference)
            strNetname = tstNetData.NetName()
            If rxer.IsMatch(strNetname) Then
                strSearchNetname = rxer.Replace(strNetname, "")
                ' A name that is only the suffix, such as _123456, leaves an empty prefix that
                ' every net would start with, so it is skipped.
                If strSearchNetname.Length = 0 Then
                    Continue While
                End If
                compHashEnum = NetHashTable.NetListHashTable.GetEnumerator
                While compHashEnum.MoveNext
                    compHashEntry = CType(compHashEnum.Current, DictionaryEntry)
                    tstCompareNet = CType(compHashEntry.Value, NetlistReference)
                    strCompareNetname = tstCompareNet.NetName
                    ' The match is a plain prefix, so CLK_1234567 gives CLK and marks CLK, CLK_2
                    ' and CLKOUT alike.
                    If strCompareNetname.StartsWith(strSearchNetname) And strCompareNetname <> strNetname Then
                        highlightSingleNet(NetlistDataTable, NetHashTable, strCompareNetname)
                        boolHighLightSource = True
                    End If
                End While
                ' The flag is cleared after use, so the next source net is marked only if it finds
                ' its own matches.
                If boolHighLightSource Then
                    highlightSingleNet(NetlistDataTable, NetHashTable, strNetname)
                    boolHighLightSource = False
                End If
            End If
        End While

        tstNetData = Nothing
        tstCompareNet = Nothing
    End Sub
End Module
