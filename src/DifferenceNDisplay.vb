Module DifferenceNDisplay
    ''' <summary>
    ''' Merges two netlists by pin name. NetlistDiffTable receives the rows that differ, and
    ''' NetlistDiffHashTable receives one NetlistDiffItem per pin whose net changed. DisplayField on
    ''' a row tells its side: True for the first (input, new) netlist and False for the second
    ''' (compare, old). Both display routines depend on that.
    ''' </summary>
    Public Sub FindNetlistDifference(ByRef FirstNetlistTable As ArrayList, ByRef SecondNetlistTable As ArrayList, _
                                     ByRef FirstNetlistHashTable As NetlistHashTableClass, ByRef SecondNetlistHashTable As NetlistHashTableClass, _
                                     ByRef NetlistDiffTable As ArrayList, ByRef NetlistDiffHashTable As Hashtable, _
                                     ByVal boolIgnoreQuotes As Boolean, ByVal boolIgnoreNetNameChange As Boolean, ByVal boolIgnorePin1And2Swap As Boolean)

        Dim FirstIndex, SecondIndex As Integer
        Dim FirstNetlistItem As NetlistItem
        Dim SecondNetlistItem As NetlistItem
        Dim EndFirstIndex, EndSecondIndex As Integer
        Dim Result As Integer
        Dim PinNameCompare As New DataComparer(DataCompareType.PinName)
        Dim NetlistDiffItem As NetlistDiffItem
        Dim FirstNetName As String
        Dim SecondNetName As String
        Dim SingleQuote As Char = "'"c
        Dim DoubleQuote As Char = ControlChars.Quote

        'Create the a netlist differences database, stored in an array list, sorted firstly in ascending order
        'by Component Pin name and then by Net name

        NetlistDiffTable.Clear()
        ' Both outputs are cleared, so a repeat run does not mix in an earlier result.
        NetlistDiffHashTable.Clear()

        ' The merge below needs both lists in this comparer's order, and Compare must use the same
        ' comparer as the sort, or equal pins can be stepped past.
        FirstNetlistTable.Sort(PinNameCompare)
        SecondNetlistTable.Sort(PinNameCompare)

        EndFirstIndex = FirstNetlistTable.Count
        EndSecondIndex = SecondNetlistTable.Count

        ' Each step consumes the lower pin name. Equal names are paired and their nets compared, a
        ' name only in the first list is an added pin, and one only in the second is a deleted
        ' pin. Duplicate pin names pair up in order, and surplus copies fall out as added or
        ' deleted.
        While FirstIndex < EndFirstIndex And SecondIndex < EndSecondIndex

            FirstNetlistItem = CType(FirstNetlistTable.Item(FirstIndex), NetlistItem)
            SecondNetlistItem = CType(SecondNetlistTable.Item(SecondIndex), NetlistItem)
            Result = PinNameCompare.Compare(FirstNetlistItem, SecondNetlistItem)

            If Result = 0 Then
                'Pin names are the same ..... check they are connected to the same net

                If boolIgnoreQuotes Then
                    ' Trim strips every leading and trailing quote of either kind, so 'VCC' and
                    ' VCC compare equal, while quotes inside a name are kept. The stored names
                    ' stay untrimmed.
                    FirstNetName = FirstNetlistItem.NetName.Trim(SingleQuote, DoubleQuote)
                    SecondNetName = SecondNetlistItem.NetName.Trim(SingleQuote, DoubleQuote)
                Else
                    FirstNetName = FirstNetlistItem.NetName
                    SecondNetName = SecondNetlistItem.NetName
                End If

                If FirstNetName <> SecondNetName Then
                    'pin names are the connected to different nets.  Add them to the diffeneces list

                    FirstNetlistItem.DisplayField = True
                    NetlistDiffTable.Add(FirstNetlistItem)
                    SecondNetlistItem.DisplayField = False
                    NetlistDiffTable.Add(SecondNetlistItem)

                    'if this pin has not already been entered into the difference hashtable, then do this now
                    '(netlists with multiple power pin connections to the net, end up having multiple
                    ' pins with the same component pin number.)
                    If NetlistDiffHashTable.ContainsKey(FirstNetlistItem.PinName) = False Then
                        ' Every field is set because the same variable is reused for each new
                        ' entry. DisplayField is left for displayDiffDatabase to set.
                        NetlistDiffItem.FirstNetName = FirstNetlistItem.NetName
                        NetlistDiffItem.SecondNetName = SecondNetlistItem.NetName
                        NetlistDiffItem.MatchingEntries = False
                        NetlistDiffItem.NumMatchingEntries = 0
                        NetlistDiffItem.NetNameOnlyChange = False
                        NetlistDiffItem.PinSwap1and2 = False

                        ' Add throws ArgumentException on an existing key, which the ContainsKey
                        ' test prevents. A repeated pin keeps the first pair of nets seen.
                        NetlistDiffHashTable.Add(FirstNetlistItem.PinName, NetlistDiffItem)
                    End If
                End If
                FirstIndex += 1
                SecondIndex += 1

            ElseIf Result < 0 Then
                'Pin name on first netlist less than one on second list, enter pin name into different netlists
                'in not already been entered.

                If FirstNetlistItem.IsNoConnect = False Then
                    ' Only connected pins reach this point, so a no-connect pin met here, found
                    ' only in the first netlist, is not reported.
                    FirstNetlistItem.DisplayField = True
                    NetlistDiffTable.Add(FirstNetlistItem)
                End If

                FirstIndex += 1
            Else
                'Pin name on first netlist is greater than one on second list, enter pin name into different netlists
                'in not already been entered.

                SecondNetlistItem.DisplayField = False
                NetlistDiffTable.Add(SecondNetlistItem)
                SecondIndex += 1
            End If

        End While

        ' At most one list has rows left, and each of them exists in only one netlist. The loops
        ' resume from the index where the merge stopped.
        For FirstIndex = FirstIndex To EndFirstIndex - 1
            FirstNetlistItem = CType(FirstNetlistTable.Item(FirstIndex), NetlistItem)

            FirstNetlistItem.DisplayField = True
            NetlistDiffTable.Add(FirstNetlistItem)
        Next

        For SecondIndex = SecondIndex To EndSecondIndex - 1

            SecondNetlistItem = CType(SecondNetlistTable.Item(SecondIndex), NetlistItem)

            SecondNetlistItem.DisplayField = False
            NetlistDiffTable.Add(SecondNetlistItem)

        Next

        'Now  we want to find all the nodes where more than one pin is connected to both nodes
        'but one or more of these pins is connected to a different net. We want to show these pins as
        'connected to the same difference
        'First sort both netlist into a table firstly in ascending order by Net name, then by Component Pin number 

        FirstNetlistTable.Sort(New DataComparer(DataCompareType.NetAndPinName))
        SecondNetlistTable.Sort(New DataComparer(DataCompareType.NetAndPinName))

        FindMatchingDiffHashtableEntries(NetlistDiffHashTable, FirstNetlistTable, SecondNetlistTable, FirstNetlistHashTable, SecondNetlistHashTable)

        ' Runs after grouping. The displays test MatchingEntries first, so a pin is reported as
        ' swapped only when it is not in a group.
        LocatePinSwap1and2(NetlistDiffHashTable, False)

        'Delete all changes from the differences results table which were just netnames only changes

        If boolIgnoreNetNameChange Then
            ' Runs after the matching and swap passes have set the flags it reads.
            ' NetNameOnlyChange is set only on grouped pins, which all have MatchingEntries set,
            ' so every removed pin also loses its hashtable key.
            deleteNetNameOnlyOrPinSwapChange(NetlistDiffTable, NetlistDiffHashTable, True)
        End If

        'Delete all changes from the differences results table which were just swapping over pin 1 and 2 on a component

        If boolIgnorePin1And2Swap Then
            ' Rows of swapped pins are removed. Their hashtable keys are kept unless
            ' MatchingEntries is also set.
            deleteNetNameOnlyOrPinSwapChange(NetlistDiffTable, NetlistDiffHashTable, False)
        End If

        're-set variables
        PinNameCompare = Nothing

    End Sub
#Region "New Differences Logic"
    Private Sub FindMatchingDiffHashtableEntries(ByRef NetlistDiffHashTable As Hashtable, ByRef FirstNetlistTable As ArrayList, ByRef SecondNetlistTable As ArrayList, ByRef FirstNetlistHashTable As NetlistHashTableClass, ByRef SecondNetlistHashTable As NetlistHashTableClass)
        'Now want to identify the difference nets, which are connected to the same net, with two or more pins,
        'identify the pin names attached to this difference.  Note, that we are locating pin connections which were not connected
        'in the same way before, not changes to what pin is connected to what net.

        Dim FirstDiffHashKey As String
        Dim SecondDiffHashKey As String
        Dim FirstNetName As String
        Dim SecondNetName As String
        Dim NetlistDiffItem As NetlistDiffItem
        Dim SecondNetlistDiffItem As NetlistDiffItem
        Dim ListOfMatchingPins As New ArrayList

        ' Item(...) = is assigned inside the loops, and Hashtable counts every assignment as a
        ' change. Enumerating Keys directly would therefore throw InvalidOperationException, so
        ' the copied keys are walked instead.
        Dim DiffKeyCollection As New ArrayList
        'Get a copy of the keys in the netlist differences database so we can itterate through the keys 
        DiffKeyCollection.AddRange(NetlistDiffHashTable.Keys)

        For Each FirstDiffHashKey In DiffKeyCollection

            'Get the differences database item for this key
            NetlistDiffItem = CType(NetlistDiffHashTable.Item(FirstDiffHashKey), NetlistDiffItem)

            FirstNetName = NetlistDiffItem.FirstNetName
            SecondNetName = NetlistDiffItem.SecondNetName

            ' The item is read after earlier passes stored their flags, so a pin already put in a
            ' group by an earlier key is skipped. Each group of pins sharing the same pair of net
            ' names is collected once, from the first of its keys met.
            If NetlistDiffItem.MatchingEntries = False Then
                'As these entries have not been already matched, checks for matching entries again this difference item.

                For Each SecondDiffHashKey In DiffKeyCollection

                    SecondNetlistDiffItem = CType(NetlistDiffHashTable.Item(SecondDiffHashKey), NetlistDiffItem)

                    If FirstDiffHashKey <> SecondDiffHashKey Then
                        'Only check differences database keys, where the keys (pinnames) are different

                        If FirstNetName = SecondNetlistDiffItem.FirstNetName And SecondNetName = SecondNetlistDiffItem.SecondNetName Then
                            NetlistDiffItem.MatchingEntries = True
                            SecondNetlistDiffItem.MatchingEntries = True
                            ' NetlistDiffItem is filled in without New, so it is used as a
                            ' structure. Changing the local copy leaves the stored entry
                            ' untouched, and both items must be written back with Item(...) = for
                            ' the MatchingEntries flags to stick.
                            NetlistDiffHashTable.Item(FirstDiffHashKey) = NetlistDiffItem
                            NetlistDiffHashTable.Item(SecondDiffHashKey) = SecondNetlistDiffItem
                            ListOfMatchingPins.Add(SecondDiffHashKey)
                        End If

                    End If

                Next
            End If

            ' ListOfMatchingPins holds only the other keys at this point, so the current key is
            ' added to make the full group. NumMatchingEntries becomes the group size, 3 in the
            ' example above.
            If ListOfMatchingPins.Count > 0 Then
                'Found a second matching entry in the differences database.

                'now add the pin names to the list of pin names connected to the same net
                ListOfMatchingPins.Add(FirstDiffHashKey)
                'total up all of the pins on this difference node
                TotalUpNumPinsOnDifferenceNode(ListOfMatchingPins, NetlistDiffHashTable)
                'check whether this is a net name only change
                LocateNetNameOnlyChanges(ListOfMatchingPins, NetlistDiffHashTable, FirstNetlistTable, SecondNetlistTable, FirstNetlistHashTable, SecondNetlistHashTable)
                'reset variables
                ListOfMatchingPins.Clear()
            End If

        Next

        'clear the collections of additional keys we have created to tidy up the memory
        DiffKeyCollection.Clear()
        DiffKeyCollection = Nothing
        ListOfMatchingPins = Nothing

    End Sub
    ''' <summary>
    ''' Stores the group size in every member, for example 3 for a group of three pins. The value is
    ''' printed in the node message.
    ''' </summary>
    Private Sub TotalUpNumPinsOnDifferenceNode(ByRef strArrMatchPinName As ArrayList, ByRef NetlistDiffHashTable As Hashtable)
        'Situation - Same net connected to the same net, with two or more pins attached to this net,
        'All of the pins connected to both nets a different to before, but all a changed in the same way.
        'one or more pins may have changed direction to designate a different net name.
        'Can either be a net name change only, two pins have exchanged net connections or pins on the node have changed.
        'This procedure just total up the number of matching pins on this node

        Dim NumMatchingPins As Integer = strArrMatchPinName.Count
        Dim MatchedPinName As String
        Dim NetlistDiffItem As NetlistDiffItem

        For Each MatchedPinName In strArrMatchPinName
            'find the differences database item to update with correct number of matching pins
            'and update database

            NetlistDiffItem = CType(NetlistDiffHashTable.Item(MatchedPinName), NetlistDiffItem)
            NetlistDiffItem.NumMatchingEntries = NumMatchingPins

            ' Stored back, since the item read from the hashtable is a copy.
            NetlistDiffHashTable.Item(MatchedPinName) = NetlistDiffItem
        Next

    End Sub
    ''' <summary>
    ''' Sets NetNameOnlyChange on every pin of a group when the group's old and new nets hold
    ''' exactly the same pins, so only the net's name changed.
    ''' </summary>
    Private Sub LocateNetNameOnlyChanges(ByRef strArrMatchPinName As ArrayList, ByRef NetlistDiffHashTable As Hashtable, ByRef FirstNetlistTable As ArrayList, ByRef SecondNetlistTable As ArrayList, ByRef FirstNetlistHashTable As NetlistHashTableClass, ByRef SecondNetlistHashTable As NetlistHashTableClass)
        'When know the pins connected to a node which have changed netname have been located,
        'Check whether it is just the netname only which has changed by checking whether these pins 
        'are connected to the same net in both netlists, then update the netlist difference database to 
        'show that the change is a netname only change.

        Dim NetlistDiffItem As NetlistDiffItem
        Dim FirstNetlistReference As NetlistReference
        Dim SecondNetlistReference As NetlistReference
        Dim FirstNetlistItem As New NetlistItem
        Dim SecondNetlistItem As New NetlistItem
        Dim FirstNetName As String
        Dim SecondNetName As String
        Dim MatchPinName As String
        Dim LastIndex As Integer
        Dim FirstCompIndex As Integer
        Dim SecondCompIndex As Integer
        Dim OK As Boolean = False
        Dim j As Integer

        j = 0
        LastIndex = strArrMatchPinName.Count
        ' Sorting only fixes which pin supplies the net names below. Every pin in the group
        ' carries the same pair, so any one would do.
        strArrMatchPinName.Sort()

        ' Guards an empty list. The caller always passes at least two pins.
        If j < LastIndex Then
            MatchPinName = CType(strArrMatchPinName.Item(0), String)
            NetlistDiffItem = CType(NetlistDiffHashTable.Item(MatchPinName), NetlistDiffItem)
            FirstNetName = NetlistDiffItem.FirstNetName
            SecondNetName = NetlistDiffItem.SecondNetName

            ' If either net is missing from its netlist's net table, the group stays a node
            ' change, not a rename.
            If (FirstNetlistHashTable.NetListHashTable.ContainsKey(FirstNetName) And SecondNetlistHashTable.NetListHashTable.ContainsKey(SecondNetName)) Then
                FirstNetlistReference = CType(FirstNetlistHashTable.NetListHashTable.Item(FirstNetName), NetlistReference)
                SecondNetlistReference = CType(SecondNetlistHashTable.NetListHashTable.Item(SecondNetName), NetlistReference)
                ' A rename is accepted only when both nets hold exactly the group's pins: equal
                ' pin counts on both sides, and that count equal to the group size. For example, 3
                ' pins moved from net A to net B and both nets have 3 pins. If either net has a
                ' fourth pin, the group stays a node change.
                If FirstNetlistReference.NoOfPins = SecondNetlistReference.NoOfPins And FirstNetlistReference.NoOfPins = LastIndex Then
                    OK = True
                    FirstCompIndex = FirstNetlistReference.FirstIndex
                    SecondCompIndex = SecondNetlistReference.FirstIndex
                End If
            End If
        End If

        ' Walks both nets' pins in step from their FirstIndex. This reads a single net only
        ' because the caller sorted both tables by net then pin. The same comparer puts an
        ' unchanged pin set in the same order on both sides, so one differing name means the pins
        ' differ.
        While j < LastIndex And OK

            FirstNetlistItem = CType(FirstNetlistTable.Item(FirstCompIndex), NetlistItem)
            SecondNetlistItem = CType(SecondNetlistTable.Item(SecondCompIndex), NetlistItem)

            If FirstNetlistItem.PinName <> SecondNetlistItem.PinName Then
                OK = False
            End If

            j += 1
            FirstCompIndex += 1
            SecondCompIndex += 1
        End While

        If OK Then
            'Pin numbers attached to that net names in both netlists match. It can only be a net name only change.

            For Each MatchPinName In strArrMatchPinName
                NetlistDiffItem = CType(NetlistDiffHashTable.Item(MatchPinName), NetlistDiffItem)
                NetlistDiffItem.NetNameOnlyChange = True
                NetlistDiffHashTable.Item(MatchPinName) = NetlistDiffItem
            Next
        End If

        'tidy up memory by re-setting variables
        FirstNetlistItem = Nothing
        SecondNetlistItem = Nothing
        FirstNetlistReference = Nothing
        SecondNetlistReference = Nothing

    End Sub
    ''' <summary>
    ''' boolDelType True removes net-name-only changes, and False removes pin 1 and 2 swaps. Every
    ''' row whose pin carries the chosen flag is removed, normally both rows of the pin, one per
    ''' netlist. That is why the keys are removed only after the walk: the second row needs its key
    ''' to be found.
    ''' </summary>
    Private Sub deleteNetNameOnlyOrPinSwapChange(ByRef NetlistDiffTable As ArrayList, ByRef NetlistDiffHashTable As Hashtable, ByVal boolDelType As Boolean)
        'This procedure deletes all those changes between two netlists which are simply that the netname has changed and not the connection to the pins
        'or if the boolean boolDelType is false, then it will delete all the swap over pin 1 and 2 on a two pin component, as if setup correctly, 
        'this will be taking place on the original symbol.

        Dim intDiffTableIndex As Integer
        Dim intDiffTableEndIndex As Integer
        Dim strPinName As String
        Dim NetlistDiffItem As NetlistDiffItem
        Dim NetlistItem As NetlistItem
        Dim NetlistDiffHashKeys As New ArrayList

        'find how long the differences netlist is

        intDiffTableEndIndex = NetlistDiffTable.Count

        'start searching from the begining of the table

        intDiffTableIndex = 0
        'search through the component pin names in the netlist
        While (intDiffTableIndex < intDiffTableEndIndex)

            'get those required fields, ready for searching through differences hash table

            NetlistItem = CType(NetlistDiffTable.Item(intDiffTableIndex), NetlistItem)
            strPinName = NetlistItem.PinName.ToString

            If NetlistDiffHashTable.ContainsKey(strPinName) Then
                'get differences database item for the pin name selected

                NetlistDiffItem = CType(NetlistDiffHashTable.Item(strPinName), NetlistDiffItem)

                If boolDelType Then
                    If NetlistDiffItem.NetNameOnlyChange Then
                        'the change is only a netname only change, delete the entry in both the difference netlist table
                        'and hashtable database.

                        NetlistDiffTable.RemoveAt(intDiffTableIndex)
                        ' RemoveAt shifts later rows down, so the index steps back and the end
                        ' shrinks. The increment below then rereads the same position.
                        intDiffTableIndex -= 1
                        intDiffTableEndIndex -= 1
                        'don't delete from the differences database yet, as this would stop the itteration through the netlist table.
                        NetlistDiffHashKeys.Add(strPinName)
                    End If
                Else
                    If NetlistDiffItem.PinSwap1and2 Then
                        'the change is only a swap over pin 1 and 2 change, delete the entry in both the difference netlist table
                        'and hashtable database.

                        NetlistDiffTable.RemoveAt(intDiffTableIndex)
                        intDiffTableIndex -= 1
                        intDiffTableEndIndex -= 1
                        'don't delete from the differences database yet, as this would stop the itteration through the netlist table.
                        NetlistDiffHashKeys.Add(strPinName)
                    End If
                End If
            End If

            'next netlist table entry

            intDiffTableIndex += 1
        End While

        'now delete the relevant items in the difference hashtable, whose key name is in the collections of key names
        'to delete or those with the key names to keep.


        For Each strPinName In NetlistDiffHashKeys

            NetlistDiffItem = CType(NetlistDiffHashTable.Item(strPinName), NetlistDiffItem)

            ' Only grouped entries leave the hashtable. Other listed keys stay, although their
            ' rows are gone.
            If (NetlistDiffItem.MatchingEntries) Then
                'This is a multi-pin connection node, so only the root pin net names have changed.
                'Find the pin data hashtable entry of the root pin and delete it.

                NetlistDiffHashTable.Remove(strPinName)
            End If
        Next

        'clean up memory by re-setting collections/arraylist
        NetlistDiffHashKeys.Clear()
        NetlistDiffHashKeys = Nothing

    End Sub
    ''' <summary>
    ''' Flags pairs of pin 1 and pin 2 difference entries whose nets were exchanged. It changes only
    ''' PinSwap1and2 and never removes entries.
    ''' </summary>
    Private Sub LocatePinSwap1and2(ByRef NetlistDiffHashTable As Hashtable, ByVal boolDeleteEntry As Boolean)
        'This procedure searches through the difference hashtable database for any swap over 1 and 2 pins connection changes.
        'These are changes which take place on original symbols connected to 2 pins such as capacitors and resistors.
        'This situation occurs when a user decides to change the pin connections only and not change the net names for the pin connection changes.

        Dim strPinName, strPin2Name As String
        Dim NetlistDiffItem1, NetlistDiffItem2 As NetlistDiffItem
        Dim DiffKeyCollection As New ArrayList
        'Get a copy of the keys in the netlist differences database so we can itterate through the keys 
        DiffKeyCollection.AddRange(NetlistDiffHashTable.Keys)

        ' Keys are copied because Item is assigned during the loop. Only keys ending in .1 with a
        ' prefix of R, C, L or F are tested as two-pin parts.
        For Each strPinName In DiffKeyCollection
            'search through all the powergates, connectors and resistor keys first firstly.

            If strPinName.EndsWith(".1") Then
                'This problem could only be associated through a component which may be connected to two pins

                If strPinName.StartsWith("R") Or strPinName.StartsWith("C") Or strPinName.StartsWith("L") Or strPinName.StartsWith("F") Then
                    'component is a resister or capacitor, fuse or inductor

                    strPin2Name = strPinName.Substring(0, strPinName.Length - 1) & "2"
                    ' strPin2Name replaces the final 1 with 2, so R12.1 gives R12.2. Both pins
                    ' must have changed, that is, both must be keys, to be tested.
                    If DiffKeyCollection.Contains(strPin2Name) Then
                        'Found a two pin component, retrieve both the pin 1 and 2 differences database items.

                        NetlistDiffItem1 = CType(NetlistDiffHashTable.Item(strPinName), NetlistDiffItem)
                        NetlistDiffItem2 = CType(NetlistDiffHashTable.Item(strPin2Name), NetlistDiffItem)

                        ' A swap means each pin went to the net the other left, for example R12.1
                        ' from A to B and R12.2 from B to A. Both items are flagged so the two
                        ' rows are labelled alike.
                        If NetlistDiffItem1.FirstNetName = NetlistDiffItem2.SecondNetName And NetlistDiffItem1.SecondNetName = NetlistDiffItem2.FirstNetName Then
                            'This is a swap over change, update the differences database

                            NetlistDiffItem1.PinSwap1and2 = True
                            NetlistDiffHashTable.Item(strPinName) = NetlistDiffItem1
                            NetlistDiffItem2.PinSwap1and2 = True
                            NetlistDiffHashTable.Item(strPin2Name) = NetlistDiffItem2
                        End If

                    End If
                End If
            End If
        Next

        DiffKeyCollection.Clear()
        DiffKeyCollection = Nothing

    End Sub
#End Region

#Region "Display Logic for Search Differences"
    ''' <summary>
    ''' Writes the header, a listing by net and a listing by pin. It re-sorts NetlistDiffTable twice
    ''' and sets DisplayField on every hashtable item, which the by-net pass then clears again.
    ''' </summary>
    Public Sub displayDiffDatabase(ByRef NetlistDiffTable As ArrayList, ByRef NetlistDiffHashTable As Hashtable, ByRef textDisplay As System.Text.StringBuilder, _
                                   ByVal strIPFileName As String, ByVal strCompFileName As String)

        Dim NetlistDiffItem As NetlistDiffItem
        'default fields widths - do not use 3 as difference due to +,- character takes the 3 
        'space in the display width.

        Dim intMaxPinNameLen As Integer = 15
        Dim intMaxNetNameLen As Integer = 16
        Dim PinName As String

        'find the width of the longest strings in the database, to calculate field widths.

        FindWidthOfStringInDatabase(NetlistDiffTable, intMaxPinNameLen, intMaxNetNameLen)

        ' FindWidthOfStringInDatabase has already added 3, and 2 more are added here. With the 15
        ' and 16 floors, the columns are at least 20 and 21 wide, and a 30 character net name
        ' gives a 35 wide column. Only rows with DisplayField True, those from the first netlist,
        ' are measured.
        intMaxPinNameLen += 2
        intMaxNetNameLen += 2

        Dim strHeader As String = New String("="c, 80) + Environment.NewLine

        'create the header of the report, information about what report  

        textDisplay.Append("Software from ""Northwind Circuits""" & Environment.NewLine)
        textDisplay.Append(strHeader)
        textDisplay.Append("Difference Report")
        textDisplay.Append(" : " & Date.Now.ToString & Environment.NewLine)
        textDisplay.Append("Input File (new) Path and Name   = " & strIPFileName & Environment.NewLine)
        textDisplay.Append("Compare File (old) Path and Name = " & strCompFileName & Environment.NewLine)

        textDisplay.Append(strHeader & Environment.NewLine)
        textDisplay.Append(strHeader)

        textDisplay.Append("Output Difference Report Organised by Net Name" & Environment.NewLine)
        textDisplay.Append(strHeader & Environment.NewLine)

        'create the column field header names

        textDisplay.Append(("Input Net").PadRight(intMaxNetNameLen))
        textDisplay.Append(("Compare Net").PadRight(intMaxNetNameLen))
        textDisplay.Append(("Pin").PadRight(intMaxPinNameLen))
        textDisplay.Append("Comments" & Environment.NewLine)

        textDisplay.Append(("=========").PadRight(intMaxNetNameLen) & ("===========").PadRight(intMaxNetNameLen))
        textDisplay.Append(("===").PadRight(intMaxPinNameLen))
        textDisplay.Append("========" & Environment.NewLine)

        ' displayDiffByNet prints one line per hashtable entry at the first row it meets for that
        ' pin, so this order decides where each pin appears.
        NetlistDiffTable.Sort(New DataComparer(DataCompareType.DisplayFieldThenNetAndPinName))

        'display all the entires in the differences database organised by netname

        'reset the display field = true, so that the display by net function will display everything.

        Dim NetlistDiffHashKeys As New ArrayList
        ' Keys are copied since Item is assigned inside the loop. DisplayField is never set when
        ' an item is created, so this pass is what lets each difference print in the by-net
        ' listing.
        NetlistDiffHashKeys.AddRange(NetlistDiffHashTable.Keys)
        'Get a copy of the keys in the netlist differences database so we can itterate through the keys 
        For Each PinName In NetlistDiffHashKeys
            NetlistDiffItem = CType(NetlistDiffHashTable(PinName), NetlistDiffItem)
            NetlistDiffItem.DisplayField = True
            NetlistDiffHashTable(PinName) = NetlistDiffItem
        Next
        NetlistDiffHashKeys.Clear()
        NetlistDiffHashKeys = Nothing

        displayDiffByNet(NetlistDiffTable, NetlistDiffHashTable, textDisplay, intMaxNetNameLen, intMaxPinNameLen)

        '===================================================================================================================================================================

        'display all the entires in the differences database organised by pin name

        textDisplay.Append(Environment.NewLine & strHeader)
        textDisplay.Append("Output Difference Report Organised by Component Pin Name" & Environment.NewLine)
        textDisplay.Append(strHeader & Environment.NewLine)

        'create the column header names

        textDisplay.Append(("Component Pin").PadRight(intMaxPinNameLen))
        textDisplay.Append(("Input Net").PadRight(intMaxNetNameLen) & "Compare Net" & Environment.NewLine)

        textDisplay.Append(("=============").PadRight(intMaxPinNameLen))
        textDisplay.Append(("=========").PadRight(intMaxNetNameLen) & "===========" & Environment.NewLine)

        ' displayDiffByPin pairs a row with the next one, so both rows of a pin must be adjacent,
        ' which pin order gives.
        NetlistDiffTable.Sort(New DataComparer(DataCompareType.PinName))

        displayDiffByPin(NetlistDiffTable, NetlistDiffHashTable, textDisplay, intMaxNetNameLen, intMaxPinNameLen)

    End Sub
    ''' <summary>
    ''' Prints each difference once. A pin in the hashtable is printed at its first row with both
    ''' net names taken from the hashtable, then its DisplayField is cleared so its other rows print
    ''' nothing. A pin not in the hashtable exists in only one netlist, and its row's DisplayField
    ''' picks added or deleted.
    ''' </summary>
    Private Sub displayDiffByNet(ByRef NetlistDiffTable As ArrayList, ByRef NetlistDiffHashTable As Hashtable, _
                                 ByRef textDisplay As System.Text.StringBuilder, ByVal intMaxNetNameLen As Integer, _
                                 ByVal intMaxPinNameLen As Integer)
        'This procedure displays the differences database, organised by net

        Dim NetlistDiffItem As NetlistDiffItem
        Dim NetlistItem As New NetlistItem
        Dim NetName As String
        Dim PinName As String
        Dim MatchingEntries As Boolean
        Dim DisplayField As Boolean
        Dim NetlistDiffTableCount As Integer = NetlistDiffTable.Count
        Dim NetlistDiffTableIndex As Integer = 0

        'display all the entires in the differences database organised by netname

        While NetlistDiffTableIndex < NetlistDiffTableCount
            'cycle through the differences database in netlist pin name order.
            'the pins in error as being displayed first, then insert any pins which have been connected to the differences list
            'but which are have already been entered (they are paired up with their corresponding insert/delete pin

            'get main first netlist fields attributes to copy out

            NetlistItem = CType(NetlistDiffTable.Item(NetlistDiffTableIndex), NetlistItem)

            NetName = NetlistItem.NetName
            PinName = NetlistItem.PinName
            DisplayField = NetlistItem.DisplayField
            NetlistDiffTableIndex += 1

            If NetlistDiffHashTable.ContainsKey(PinName) Then
                'key pinname already entered into the differences hashtable (database)

                NetlistDiffItem = CType(NetlistDiffHashTable.Item(PinName), NetlistDiffItem)

                MatchingEntries = NetlistDiffItem.MatchingEntries

                If NetlistDiffItem.DisplayField Then
                    'not all the netlist differences entries have been displayed yet.
                    'This occurs where there is one or more pin which is associated with the same 2 node difference

                    textDisplay.Append(NetlistDiffItem.FirstNetName.PadRight(intMaxNetNameLen))
                    textDisplay.Append(NetlistDiffItem.SecondNetName.PadRight(intMaxNetNameLen))
                    textDisplay.Append(PinName.PadRight(intMaxPinNameLen))


                    ' Group results take priority, so a grouped pin shows net or node even when it
                    ' is also flagged as a swap.
                    If MatchingEntries Then
                        If NetlistDiffItem.NetNameOnlyChange Then
                            'differences are a net name change only
                            textDisplay.Append("net    " & "Net name only changed")
                        Else
                            'this is a muti pin node connection where the pin connections have changed
                            textDisplay.Append("node   " & NetlistDiffItem.NumMatchingEntries.ToString & " pins on node have changed net connection")
                        End If
                    Else
                        If NetlistDiffItem.PinSwap1and2 Then
                            'situation where a component has been drawn up as a 2 pin component and its pins have just been swapped over.
                            textDisplay.Append("swap   " & "Pins 1 and 2 of the component have been swapped")
                        Else
                            textDisplay.Append("pin    " & "Pin connection changed")
                        End If
                    End If
                    textDisplay.Append(Environment.NewLine)

                    ' Clearing the flag and storing the item back stops the pin's second row, and
                    ' any repeated row of a duplicate pin, from printing again.
                    NetlistDiffItem.DisplayField = False
                    NetlistDiffHashTable.Item(PinName) = NetlistDiffItem
                End If

            Else
                'pinname not yet entered into the differences hashtable, (database) enter this record out separately

                If DisplayField Then
                    textDisplay.Append(NetName.PadRight(intMaxNetNameLen) & " ".PadRight(intMaxNetNameLen))
                    textDisplay.Append(PinName.PadRight(intMaxPinNameLen))
                    'displaying the first netlist data item
                    textDisplay.Append("+      " & "Added new pin")
                Else
                    textDisplay.Append(" ".PadRight(intMaxNetNameLen) & NetName.PadRight(intMaxNetNameLen))
                    textDisplay.Append(PinName.PadRight(intMaxPinNameLen))
                    'displaying the second netlist data item
                    textDisplay.Append("-      " & "Deleted old pin")
                End If
                textDisplay.Append(Environment.NewLine)
            End If
        End While

    End Sub
    ''' <summary>
    ''' Each output line covers one pin. When the next row has the same pin name, the two rows are
    ''' taken together and the index skips past both. Otherwise the row stands alone as an added or
    ''' deleted pin.
    ''' </summary>
    Private Sub displayDiffByPin(ByRef NetlistDiffTable As ArrayList, ByRef NetlistDiffHashTable As Hashtable, _
                                 ByRef textDisplay As System.Text.StringBuilder, ByVal intMaxNetNameLen As Integer, _
                                 ByVal intMaxPinNameLen As Integer)
        'This procedure displays the differences database, organised by pin

        Dim NetlistDiffItem As NetlistDiffItem
        Dim FirstNetlistItem As New NetlistItem
        Dim SecondNetlistItem As New NetlistItem

        Dim FirstPinName As String
        Dim SecondPinName As String
        Dim FirstNetName As String
        Dim SecondNetName As String
        Dim DisplayField As Boolean
        Dim NetlistDiffTableCount As Integer = NetlistDiffTable.Count
        Dim NetlistDiffTableIndex As Integer = 0

        'display all the entires in the differences database organised by pin name

        While (NetlistDiffTableIndex < NetlistDiffTableCount)
            'cycle through the differences database in netlist pin name order
            'getting first or only netlist data relating to that particular pin name. 
            'find the selected pin name    

            FirstNetlistItem = CType(NetlistDiffTable.Item(NetlistDiffTableIndex), NetlistItem)

            FirstPinName = FirstNetlistItem.PinName.ToString
            ' Net names are padded here, so joining two of them gives two aligned columns.
            FirstNetName = FirstNetlistItem.NetName.PadRight(intMaxNetNameLen)
            DisplayField = FirstNetlistItem.DisplayField

            'display pin name

            textDisplay.Append(FirstPinName.PadRight(intMaxPinNameLen))

            NetlistDiffTableIndex += 1

            If NetlistDiffTableIndex < NetlistDiffTableCount Then
                'get pin name and netname of the next entries netname

                SecondNetlistItem = CType(NetlistDiffTable.Item(NetlistDiffTableIndex), NetlistItem)

                SecondPinName = SecondNetlistItem.PinName.ToString

                'check to see if the pair of pin names match.

                If (FirstPinName = SecondPinName) Then
                    'pin names match
                    SecondNetName = SecondNetlistItem.NetName.PadRight(intMaxNetNameLen)

                    If DisplayField = SecondNetlistItem.DisplayField Then
                        'No changes between both netlists for this pin, just display the pin connected to the original net.
                        'go to the next entry in the netlist as there is a matching pair of pins.

                    Else
                        'pin connection has changed

                        If DisplayField Then
                            ' The input net always goes in the first column, whatever order the
                            ' two rows were sorted in.
                            textDisplay.Append(FirstNetName & SecondNetName)
                        Else
                            textDisplay.Append(SecondNetName & FirstNetName)
                        End If
                    End If

                    NetlistDiffTableIndex += 1

                Else
                    'pin names don't match, therefore the second pin name has changed.  
                    'the first net name has been added or deleted

                    If DisplayField Then
                        textDisplay.Append(FirstNetName & " ".PadRight(intMaxNetNameLen))
                    Else
                        textDisplay.Append(" ".PadRight(intMaxNetNameLen) & FirstNetName)
                    End If
                End If

            Else

                If DisplayField Then
                    textDisplay.Append(FirstNetName)
                Else
                    textDisplay.Append(" ".PadRight(intMaxNetNameLen) & FirstNetName)
                End If

            End If

            'output the type of change or added/deleted

            If NetlistDiffHashTable.ContainsKey(FirstPinName) Then
                'pinname already entered into differences list

                NetlistDiffItem = CType(NetlistDiffHashTable.Item(FirstPinName), NetlistDiffItem)

                ' Same labels and precedence as displayDiffByNet, so both listings classify a pin
                ' alike.
                If NetlistDiffItem.MatchingEntries Then
                    If NetlistDiffItem.NetNameOnlyChange Then
                        'differences are a net name change only
                        textDisplay.Append("net    " & "Net name only changed")
                    Else
                        'this is a muti link node connection where the links have changed
                        textDisplay.Append("node   " & NetlistDiffItem.NumMatchingEntries.ToString & " pins on node have changed net connection")
                    End If
                Else
                    If NetlistDiffItem.PinSwap1and2 Then
                        'situation where a component has been drawn up as a 2 pin component and its pins have just been swapped over.
                        textDisplay.Append("swap   " & "Pins 1 and 2 of the component have been swapped")
                    Else
                        textDisplay.Append("pin    " & "Pin connection changed")
                    End If
                End If

            Else
                'pinname not yet entered into the differences hashtable, (database) enter this record out separately

                If DisplayField Then
                    textDisplay.Append("+      " & "Added new pin")
                Else
                    textDisplay.Append("-      " & "Deleted old pin")
                End If
            End If

            textDisplay.Append(Environment.NewLine)
        End While

    End Sub
#End Region

#Region "Display Logic for Netlist Database"
    ''' <summary>
    ''' Prints the netlist in one of four layouts chosen by SortDisplayBy. Rows come out in
    ''' NetlistDataTable's existing order, since this method does not sort it. A row is shown only
    ''' when its DisplayField is set; no-connect rows also need boolViewNoConnectPins. Nets listed
    ''' under the voltage property are left out when boolIgnoreVoltNets is set.
    ''' </summary>
    Public Sub displayDatabase(ByRef NetlistDataTable As ArrayList, ByRef NetHashTable As NetlistHashTableClass, ByRef NetProp As NetPropertyClass, ByRef _
                               textDisplay As System.Text.StringBuilder, ByVal SortDisplayBy As ShowDisplayBy, ByVal intMaxColCount As Integer, _
                               ByVal strFileName As String, ByVal strSearchValue As String, ByVal boolIgnoreVoltNets As Boolean, _
                               ByVal boolViewNoConnectPins As Boolean, ByRef hshTranslateRefDesToComp As Hashtable, ByRef hshAllPartsTables As Hashtable, _
                               ByRef boolShowPinDescription As Boolean)
        'This procedure displays the netlist database with netname in asending order and then pin in asending order.
        Dim NetlistItem As New NetlistItem
        Dim Pin As String
        Dim NetName As String
        Dim OldNetName As String = ""
        Dim PinDescription As String
        Dim PinDirectionText As String
        Dim PartName As String
        Dim PinNumber As String
        Dim CompName As String
        Dim strHeader As String = "$$$ " & New String("="c, 88) & Environment.NewLine

        'default fields widths - set to 3 more than longest string length
        Dim i As Integer
        Dim intMaxPinNameLen As Integer = 6
        Dim intMaxNetNameLen As Integer = 6
        Dim intMaxPinDescriptionLen As Integer = 14
        Dim OK As Boolean = True
        Dim PinCount As Integer = 0
        Dim NewLine As Boolean = False
        Dim DisplayNetDetails As Boolean = False
        'db structures
        Dim NetlistReference As New NetlistReference
        Dim FirstIndex As Integer
        Dim LastIndex As Integer
        Dim PartPinHashTable As PartDataHashTableClass
        Dim PinItem As PinItem
        Dim PinDirectionValue As PinDirection = PinDirection.Passive
        Dim ListOfPartPins As New ArrayList
        Dim VoltNetHashTable As Hashtable
        Dim NetPropID As New NetPropertyID

        'find the width of the longest strings in the database, to calculate field widths.

        If boolIgnoreVoltNets And NetProp.PropertyNetHashTable.ContainsKey(NetPropID.Voltage) Then
            VoltNetHashTable = CType(NetProp.PropertyNetHashTable.Item(NetPropID.Voltage), Hashtable)
        Else
            VoltNetHashTable = New Hashtable
        End If

        ' The main loop walks NetlistDataTable in its own order, while the net hashtable's
        ' FirstIndex and LastIndex are used as positions in net-then-pin order. A sorted copy is
        ' therefore built rather than re-sorting the caller's list.
        If SortDisplayBy = ShowDisplayBy.PinAndConnections Then

            'create a database of all the net names in the database sorted first by Net Name and then by Component Pin

            For i = 0 To NetlistDataTable.Count - 1

                NetlistItem = CType(NetlistDataTable.Item(i), NetlistItem)
                ListOfPartPins.Add(NetlistItem)

            Next
            ListOfPartPins.Sort(New DataComparer(DataCompareType.NetAndPinName))

        End If

        ' Widths start at 6, so each column is at least 9 wide after the added 3.
        FindWidthOfStringInDatabase(NetlistDataTable, intMaxPinNameLen, intMaxNetNameLen)

        If boolShowPinDescription Then
            ' Scans every pin of every part table, not only parts in this netlist. The minimum
            ' width is 17.
            FindWidthOfStringInPartDatabase(hshAllPartsTables, intMaxPinDescriptionLen)
        End If

        'If only one column there is no point in displaying the column header information

        If intMaxColCount = 1 Then
            ' OK only affects the NetAndPin layout. With a single column, each pin gets its own
            ' line with the net name repeated, instead of the wrapping logic.
            OK = False
        Else
            OK = True
        End If

        'ensure that if there are more than the maximum number of columns in the report that we stay within 1024 character
        'limit of a line in the report.

        If intMaxColCount > 50 Then
            ' Keeps a line near 1024 characters, counting the net column plus the pin columns. For
            ' example, net width 20 and pin width 10 give (1024 - 30) / 10 - 1 = 98.4, which CInt
            ' rounds to 98, so a line is 20 + 98 * 10 = 1000 characters. The result is not capped
            ' at 50.
            intMaxColCount = CInt(((1024 - intMaxNetNameLen - intMaxPinNameLen) / intMaxPinNameLen) - 1)
        End If

        'create the header of the report, information about what report  

        textDisplay.Append(strHeader)
        textDisplay.Append("$$$ Input File Path and Name = " & strFileName & Environment.NewLine)
        textDisplay.Append("$$$ " & strSearchValue & Environment.NewLine)

        textDisplay.Append("$$$ Output File Sorted By ")
        If SortDisplayBy = ShowDisplayBy.PinAndNet Then
            'insert who is it sorted by at the end of the header
            textDisplay.Append("Pin Number and then Net Name")
        ElseIf SortDisplayBy = ShowDisplayBy.NetAndPin Then
            'insert who is it sorted by and who many columns of pin enteries there are

            textDisplay.Append("Net Name and then Pin Number in " & intMaxColCount.ToString() & " columns")

        ElseIf SortDisplayBy = ShowDisplayBy.PinAndConnections Then
            'Insert who is it sorted by and then follow that by how many

            textDisplay.Append("Component Pin showing Net Name and Pin Connections from each Pin of that Component. " & Environment.NewLine)
            textDisplay.Append("$$$ Only the first " & intMaxColCount.ToString() & " connections are shown in " & intMaxColCount.ToString() & " columns")

        Else
            'insert an netname only sort at the end of the header
            textDisplay.Append("Net Name Only")
        End If

        'sign the header with time it was created

        textDisplay.Append(" : " & Date.Now.ToString & Environment.NewLine)
        textDisplay.Append(strHeader)

        'create the signature of the report creator

        textDisplay.Append("$$$ Software from ""Northwind Circuits""" & Environment.NewLine)
        textDisplay.Append(strHeader)

        'create the column field header names

        If SortDisplayBy = ShowDisplayBy.PinAndNet Then

            'create the column header names

            textDisplay.Append("Pin".PadRight(intMaxPinNameLen))
            If boolShowPinDescription Then
                textDisplay.Append("Description".PadRight(intMaxPinDescriptionLen))
                textDisplay.Append("Direction".PadRight(16))
            End If
            textDisplay.Append("Net Name".PadRight(intMaxNetNameLen) & Environment.NewLine)
            textDisplay.Append(("===").PadRight(intMaxPinNameLen))
            If boolShowPinDescription Then
                textDisplay.Append(("===========").PadRight(intMaxPinDescriptionLen))
                textDisplay.Append(("=========").PadRight(16))
            End If
            textDisplay.Append(("========").PadRight(intMaxNetNameLen) & Environment.NewLine)

        ElseIf SortDisplayBy = ShowDisplayBy.NetAndPin Then

            'create the column header names - mutiple pins can be displayed per net name

            textDisplay.Append("Net Name".PadRight(intMaxNetNameLen))
            For i = 1 To intMaxColCount
                textDisplay.Append("Pin".PadRight(intMaxPinNameLen))
            Next
            textDisplay.Append(Environment.NewLine)

            textDisplay.Append(("========").PadRight(intMaxNetNameLen))
            For i = 1 To intMaxColCount
                textDisplay.Append(("===").PadRight(intMaxPinNameLen))
            Next
            textDisplay.Append(Environment.NewLine)

        ElseIf SortDisplayBy = ShowDisplayBy.PinAndConnections Then

            ' The pin and net columns plus intMaxColCount - 1 connection columns, matching what
            ' each row prints.
            textDisplay.Append("Pin".PadRight(intMaxPinNameLen))
            textDisplay.Append("Net Name".PadRight(intMaxNetNameLen))

            For i = 1 To intMaxColCount - 1
                textDisplay.Append("Pin".PadRight(intMaxPinNameLen))
            Next
            textDisplay.Append(Environment.NewLine)

            textDisplay.Append(("===").PadRight(intMaxPinNameLen))
            textDisplay.Append(("========").PadRight(intMaxNetNameLen))

            For i = 1 To intMaxColCount - 1
                textDisplay.Append(("===").PadRight(intMaxPinNameLen))
            Next
            textDisplay.Append(Environment.NewLine)

        Else

            'create the column header - mutiple pins cannot be displayed per net name

            textDisplay.Append("Net Name".PadRight(intMaxNetNameLen) & Environment.NewLine)
            textDisplay.Append(("========").PadRight(intMaxPinNameLen) & Environment.NewLine)

        End If

        'display all the entries in the data netlist array or organised by net if required

        For i = 0 To NetlistDataTable.Count - 1

            'get pin name and netname of the next entry on the netname

            NetlistItem = CType(NetlistDataTable.Item(i), NetlistItem)

            NetName = NetlistItem.NetName
            DisplayNetDetails = False
            ' No-connect rows need both their DisplayField and boolViewNoConnectPins. Other rows
            ' follow DisplayField alone.
            If NetlistItem.IsNoConnect Then
                If NetlistItem.DisplayField And boolViewNoConnectPins Then
                    DisplayNetDetails = True
                End If
            Else
                DisplayNetDetails = NetlistItem.DisplayField
            End If



            'Don't display those power netnames if required by the user.
            'don't search for any NoConnects not required by the user.

            If DisplayNetDetails And VoltNetHashTable.ContainsKey(NetName) = False Then
                'if pin diplsay field is true then display the contents of the db

                If SortDisplayBy = ShowDisplayBy.PinAndNet Then

                    'output the pin and associate it with the net name at the end of the line.

                    Pin = NetlistItem.PinName.PadRight(intMaxPinNameLen)
                    textDisplay.Append(Pin)

                    If boolShowPinDescription Then
                        PinDescription = ""
                        PinDirectionText = ""
                        PartName = NetlistItem.RefDes
                        PinNumber = NetlistItem.PinNumber
                        ' The lookup runs RefDes to component name, component to its part table,
                        ' then pin number to PinItem. If the component, its part table or the pin
                        ' is not found, the description and direction both stay blank.
                        If hshTranslateRefDesToComp.ContainsKey(PartName) Then
                            CompName = CStr(hshTranslateRefDesToComp(PartName))
                            If hshAllPartsTables.ContainsKey(CompName) Then
                                PartPinHashTable = CType(hshAllPartsTables(CompName), PartDataHashTableClass)
                                If PartPinHashTable.PartDataHashTable.ContainsKey(PinNumber) Then
                                    PinItem = CType(PartPinHashTable.PartDataHashTable(PinNumber), PinItem)
                                    PinDescription = PinItem.PinName
                                    PinDirectionValue = PinItem.PinDirection
                                    Select Case PinDirectionValue
                                        Case PinDirection.Bidirectional
                                            PinDirectionText = "Bidirectional"
                                        Case PinDirection.Input
                                            PinDirectionText = "Input"
                                        Case PinDirection.Output
                                            PinDirectionText = "Output"
                                        Case PinDirection.Power
                                            PinDirectionText = "Power"
                                        Case PinDirection.Passive
                                            PinDirectionText = "Passive"
                                    End Select
                                End If
                            End If
                        End If

                        PinDescription = PinDescription.PadRight(intMaxPinDescriptionLen)
                        textDisplay.Append(PinDescription)

                        PinDirectionText = PinDirectionText.PadRight(16)
                        textDisplay.Append(PinDirectionText)

                    End If


                    textDisplay.Append(NetName & Environment.NewLine)

                ElseIf SortDisplayBy = ShowDisplayBy.NetAndPin Then

                    'display the netname in the database then list the pin numbers which are connected to that
                    'net name afterwards in lists of the maximum user selected column width.

                    NetName = NetName.PadRight(intMaxNetNameLen)
                    Pin = NetlistItem.PinName.PadRight(intMaxPinNameLen)

                    If OK Then
                        ' PinCount counts pins on the current line. A new net writes its name and
                        ' first pin on one line. When the count reaches intMaxColCount it is reset
                        ' to 0, so the next pin of the same net takes the PinCount = 1 branch and
                        ' starts a new line with the net name repeated. With 4 columns, a net of 6
                        ' pins gives lines of 4 and 2 pins.
                        PinCount += 1

                        If OldNetName <> NetName Then
                            'not the same netname which got displayed the previous time a line got printed to the report

                            If NewLine = False Then
                                'if no pins displayed yet, place netname on the same line as the first pin
                                textDisplay.Append(NetName & Pin)
                            Else
                                'status when pins have been displayed and need to put a netname and then a pin, beginning on the next line in the display area.

                                textDisplay.Append(Environment.NewLine & NetName & Pin)
                            End If

                            PinCount = 1
                        Else

                            If PinCount = 1 Then
                                'only one pin might have been displayed on that netlist, need to allow for the beginning of new netlist format layout
                                textDisplay.Append(Environment.NewLine & NetName & Pin)

                            ElseIf PinCount <> intMaxColCount Then
                                'continue to display pins

                                textDisplay.Append(Pin)
                            Else
                                'reached the column count setting for the number of pins to be displayed, display the pin and
                                'start a new line with the next pin in the database

                                textDisplay.Append(Pin)
                                PinCount = 0

                            End If
                        End If

                    Else
                        'fields are of fixed with
                        textDisplay.Append(NetName & Pin & Environment.NewLine)
                    End If
                    ' NewLine only marks that something has been written, so the first net does
                    ' not start with an empty line.
                    NewLine = True
                ElseIf SortDisplayBy = ShowDisplayBy.PinAndConnections Then

                    Pin = NetlistItem.PinName
                    textDisplay.Append(Pin.PadRight(intMaxPinNameLen) & NetName.PadRight(intMaxNetNameLen))

                    'check whether netname exists in hash table.

                    If NetHashTable.NetListHashTable.ContainsKey(NetName) Then
                        'netname exists in hash table as unique item

                        'find pin details from the net hashtable, then use them to locate the pins which have the origianl pin name connected
                        'to that netname from the sorted netlist data array list.

                        NetlistReference = CType(NetHashTable.NetListHashTable.Item(NetName), NetlistReference)

                        FirstIndex = NetlistReference.FirstIndex
                        'calculate a default lastindex as it is boundry checked and netref could be adjusted 
                        LastIndex = NetlistReference.LastIndex
                        ' Shows at most intMaxColCount - 1 connected pins after the pin and net
                        ' columns. For example, 5 columns with FirstIndex 40 and LastIndex 60 cap
                        ' LastIndex at 43, giving four entries.
                        If LastIndex > FirstIndex + intMaxColCount - 2 Then
                            LastIndex = FirstIndex + intMaxColCount - 2
                        End If

                        'search through all the connected pins which are connected to that pinand net to display them
                        'unless they are the root pin (same pin name).

                        PinCount = FirstIndex
                        Do Until PinCount > LastIndex
                            NetlistItem = CType(ListOfPartPins.Item(PinCount), NetlistItem)
                            If NetlistItem.PinName <> Pin Then
                                'is a different pin name, so display it

                                textDisplay.Append(NetlistItem.PinName.PadRight(intMaxPinNameLen))
                            Else
                                'increment the last index so the correct number of columns are displayed in the display database
                                If LastIndex < NetlistReference.LastIndex Then
                                    ' The row for the pin itself is skipped, so the range grows by
                                    ' one, never past the net's own LastIndex, to keep the same
                                    ' count of connections. In the example above, finding the pin
                                    ' at 41 extends the range to 44.
                                    LastIndex += 1
                                End If

                            End If
                            PinCount += 1
                        Loop
                    End If

                    textDisplay.Append(Environment.NewLine)

                Else
                    'only display netnames, but if the netname is the same as the previous netname, don't re-display it.
                    'provided the initial net name is net white spaces or null
                    If NetName <> OldNetName Then
                        ' Repeated consecutive net names are shown once, so this gives one line
                        ' per net only when the rows of a net are adjacent.
                        textDisplay.Append(NetName & Environment.NewLine)
                    End If
                End If

                'insert the current netname into the old netname field, so as to check whether a netname has already
                'been displayed in that report

                OldNetName = NetName
            End If
        Next

        ' In wrapping mode each line is ended by the next one's leading newline, so the last line
        ' needs one here.
        If OK And SortDisplayBy = ShowDisplayBy.NetAndPin Then
            textDisplay.Append(Environment.NewLine)
        End If

        textDisplay.Append("$$$ =========== $$$" & Environment.NewLine)
        textDisplay.Append("$$$ End of File $$$" & Environment.NewLine)
        textDisplay.Append("$$$ =========== $$$" & Environment.NewLine)

        'tidy up memory by setting variables to null and clearing collections/arraylists
        ListOfPartPins.Clear()
        ListOfPartPins = Nothing

        NetlistItem = Nothing
        NetlistReference = Nothing
        VoltNetHashTable = Nothing
        NetPropID = Nothing

    End Sub
    ''' <summary>
    ''' Widens the description width to the longest pin name across all part tables, then adds 3 as
    ''' spacing.
    ''' </summary>
    Private Sub FindWidthOfStringInPartDatabase(ByRef PartsDataTable As Hashtable, ByRef intMaxPinDescriptionLen As Integer)
        'This procedure finds the maximum string width in all of the fields within the netlists partdatatable.

        Dim StringLen As Integer

        Dim PartPinHashTable As PartDataHashTableClass
        Dim ThePartPinHashTable As Hashtable
        Dim PartKey As String
        Dim PinKey As String
        Dim PinItem As PinItem

        For Each PartKey In PartsDataTable.Keys

            PartPinHashTable = CType(PartsDataTable(PartKey), PartDataHashTableClass)
            ThePartPinHashTable = PartPinHashTable.PartDataHashTable

            'search through both the pin and netnames in the part database to find the longest strings to format the netlists display format
            'to display the parts database in a columns format

            For Each PinKey In ThePartPinHashTable.Keys
                PinItem = CType(ThePartPinHashTable(PinKey), PinItem)

                'find the number of characters used for the pin name, find the longest pin name
                StringLen = PinItem.PinName.Length
                If StringLen > intMaxPinDescriptionLen Then
                    intMaxPinDescriptionLen = StringLen
                End If
            Next
        Next

        'add 3 characters to the length of the longest pin description
        'so as to create some white space between the fields when displaying netlists database in columns

        intMaxPinDescriptionLen += 3
    End Sub
    ''' <summary>
    ''' Widens the two widths to the longest pin and net name among rows with DisplayField set, then
    ''' adds 3 as spacing. The widths only grow, so the values passed in act as minimums. A minimum
    ''' of 6 and a longest pin name of 11 gives 14.
    ''' </summary>
    Private Sub FindWidthOfStringInDatabase(ByVal NetlistDataTable As ArrayList, ByRef intMaxPinNameLen As Integer, ByRef intMaxNetNameLen As Integer)
        'This procedure finds the maximum string width in all of the fields within the netlists database.

        Dim StringLen As Integer
        Dim NetlistItem As NetlistItem
        Dim PinIndex As Integer

        'search through both the pin and netnames in the database to find the longest strings to format the netlists display format
        'to display the database in a columns format

        For PinIndex = 0 To NetlistDataTable.Count - 1
            NetlistItem = CType(NetlistDataTable.Item(PinIndex), NetlistItem)
            'only interested in pins (displayed pins) every non zero pin number
            If NetlistItem.DisplayField Then
                'find the number of characters used for the pin name, find the longest pin name
                StringLen = NetlistItem.PinName.Length
                If StringLen > intMaxPinNameLen Then
                    intMaxPinNameLen = StringLen
                End If

                'find the number of characters used for the netname, find the longest netname
                StringLen = NetlistItem.NetName.Length
                If StringLen > intMaxNetNameLen Then
                    intMaxNetNameLen = StringLen
                End If
            End If
        Next

        'add 3 characters to the length of the longest pin name and net name
        'so as to create some white space between the two fields when displaying netlists database in columns with data in two or more cloumns per net

        intMaxPinNameLen += 3
        intMaxNetNameLen += 3
    End Sub
#End Region

    ''' <summary>
    ''' displayOn True shows every row except no-connects, and False hides every row. Each item is
    ''' stored back so the list keeps the new flag.
    ''' </summary>
    Public Sub resetDisplayFields(ByRef NetlistDataTable As ArrayList, ByVal displayOn As Boolean)
        'This procedure resets the display fields to display everything unless it is a no connect field

        Dim PinIndex As Integer
        Dim NetlistItem As New NetlistItem

        For PinIndex = 0 To NetlistDataTable.Count - 1
            'get entry from netlist data
            NetlistItem = CType(NetlistDataTable.Item(PinIndex), NetlistItem)

            'put display back on if not a no connect description

            If displayOn Then
                NetlistItem.DisplayField = Not NetlistItem.IsNoConnect
            Else
                NetlistItem.DisplayField = False
            End If

            NetlistDataTable.Item(PinIndex) = NetlistItem
        Next

        'tidy up memory by clearing variables

        NetlistItem = Nothing

    End Sub

    ''' <summary>
    ''' Returns one "label : value" line for each parsed part of the item's net, component and pin
    ''' names.
    ''' </summary>
    Function debugNetlistItem(ByVal debugItem As NetlistItem) As String
        Dim strTempDebugData As String = ""

        strTempDebugData = strTempDebugData & "Net Name              : "
        strTempDebugData = strTempDebugData & debugItem.NetName.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        'debug data 

        strTempDebugData = strTempDebugData & "Net Name Letter       : "
        strTempDebugData = strTempDebugData & debugItem.NetNameLetters.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        strTempDebugData = strTempDebugData & "Net Name Number       : "
        strTempDebugData = strTempDebugData & debugItem.NetNameNum.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        strTempDebugData = strTempDebugData & "Component Name Letter : "
        strTempDebugData = strTempDebugData & debugItem.CompLetters.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        strTempDebugData = strTempDebugData & "Component Name Number : "
        strTempDebugData = strTempDebugData & debugItem.CompNum.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        strTempDebugData = strTempDebugData & "Component Pin Letter  : "
        strTempDebugData = strTempDebugData & debugItem.CompPinLetter.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        strTempDebugData = strTempDebugData & "Component Pin Number  : "
        strTempDebugData = strTempDebugData & debugItem.CompPinNum.ToString
        strTempDebugData = strTempDebugData & Environment.NewLine

        Return strTempDebugData
    End Function

End Module
