' Reads a net length report picked by the user and merges its etch length, Manhattan length and
' via count values into the shared netlist hash table and then into the property data table.
' ReadAllegroReport finds the header line to learn the column layout and stores the values per
' net. If a header was found and nothing failed, it hands over to AddLayoutRptData. That routine
' adds any new Int32 columns, copies the stored values into every matching row and clears old row
' errors. It then runs the XNET total length, diff pair skew and total length tolerance steps in
' that order. The checks report failures only through DataRow column errors and row errors, never
' through return values.
Option Explicit On

Imports System.IO

Module NetLengthExplorer
    ''' <summary>
    ''' Read from frmMainMenu when the module is initialized. ReadAllegroReport passes this np, not
    ''' its own NetProp parameter, to AddLayoutRptData, so the table that gets filled is the one
    ''' behind this field.
    ''' </summary>
    Private np As NetPropertyClass = frmMainMenu.np
    ''' <summary>
    ''' Lookup keyed by net name. Report values are written only into entries whose net name is
    ''' already a key, and AddLayoutRptData later reads them back from here.
    ''' </summary>
    Private NetListHash As NetlistHashTableClass = frmMainMenu.NetlistHash
    ''' <summary>
    ''' Reads in the net length report from Allegro
    ''' </summary>
    Public Sub ReadAllegroReport(ByRef NetProp As NetPropertyClass)
        With NetProp
            Dim strFileName As String
            Dim SelectOk As Boolean = True
            Dim intColumnCount As Integer
            Dim fInput As StreamReader
            Dim ExclamationSeparated As Boolean
            Dim FileExt As structFileExt
            'Open and read the report file
            FileExt.FileType = structFileExt.eType.RPT
            ' Everything below runs only if SelectOk is still True after FileBrowseOpen, which
            ' receives it together with strFileName and the RPT file type.
            Call FileBrowseOpen(strFileName, FileExt, SelectOk, False)

            If SelectOk Then

                Dim strTempString As String
                Dim strInputData As String = ""
                Dim strOldString As String = ""
                Dim strNetName As String

                Dim arrColumnNames As New ArrayList
                Dim tmpCPValue As New ArrayList
                ' Defaults for the comma-separated layout. Whichever header branch matches sets
                ' the separator and, for the comma layout, the names column again.
                Dim tmpSeparator As Char = ","
                Dim tmpNamesColumn As Integer = 0
                Dim j As Integer
                Dim lastColumn As Integer


                Dim CPFound As Boolean = False
                Dim EtchLengthFound As Boolean = False

                Dim NetlistRef As NetlistReference
                ' NetPropertyID only supplies the property and column names used as keys in this
                ' module. Each method makes its own instance.
                Dim NetProperty As New NetPropertyID

                ' Paired with CursorBusy(False) further down, which runs after the Finally block,
                ' so the cursor is reset even when reading fails.
                CursorBusy(True)
                Try
                    ' Any failure here, or later while reading or indexing fields, lands in the
                    ' Catch below and cancels the table update.
                    fInput = New StreamReader(File.OpenRead(strFileName))

                    'Scan beginning of file to check for CP names
                    Do While (Not fInput.Peek() = -1) And (Not CPFound)
                        ' The scan stops at the first header line. If none is found the whole file
                        ' is used up here, lastColumn becomes -1 and no values are read.
                        strInputData = fInput.ReadLine()
                        ' Reset for every line so that, once the header is found, intColumnCount
                        ' holds that header's column count.
                        intColumnCount = 0
                        ' Comma-separated header: the net name is always taken from column 0 for
                        ' this layout. Columns are recognised by a case-insensitive prefix, so a
                        ' heading such as "Etch Length (mil)" still counts.
                        If strInputData.StartsWith("Net Name") Then
                            CPFound = True
                            ExclamationSeparated = False
                            tmpSeparator = ","
                            tmpNamesColumn = 0
                            Dim strCustomProperties() As String = strInputData.Split(tmpSeparator)
                            For Each strTempString In strCustomProperties

                                arrColumnNames.Add(strTempString)
                                If strTempString.ToUpper.StartsWith("ETCH LENGTH") Then NetProp.CustomProperties.Add(NetProperty.EtchLength)
                                If strTempString.ToUpper.StartsWith("MANHATTAN LENGTH") Then NetProp.CustomProperties.Add(NetProperty.ManHattanLength)
                                intColumnCount += 1
                            Next

                        ElseIf strInputData.StartsWith("A!") Then
                            CPFound = True
                            ExclamationSeparated = True
                            tmpSeparator = "!"
                            strInputData = strInputData.Substring(2, strInputData.Length - 2)
                            Dim strCustomProperties() As String = strInputData.Split(tmpSeparator)
                            For Each strTempString In strCustomProperties
                                ' Because empty fields are skipped, intColumnCount counts only
                                ' named columns and doubles as the index that the next named
                                ' column gets.
                                If strTempString <> "" Then
                                    arrColumnNames.Add(strTempString.Trim)

                                    If strTempString = "NET_NAME" Then
                                        tmpNamesColumn = intColumnCount
                                    ElseIf strTempString = "NET_ETCH_LENGTH" Then
                                        NetProp.CustomProperties.Add(NetProperty.EtchLength)

                                    ElseIf strTempString = "NET_MANHATTAN_LENGTH" Then
                                        NetProp.CustomProperties.Add(NetProperty.ManHattanLength)

                                    ElseIf strTempString = "NET_VIA_COUNT" Then
                                        NetProp.CustomProperties.Add(NetProperty.ViaCount)

                                    End If
                                    intColumnCount += 1
                                End If
                            Next
                        End If

                    Loop

                    ' Percent Manhattan is derived from the two lengths. It is listed only when
                    ' both are present, and only once even if a report is loaded again.
                    If NetProp.CustomProperties.Contains(NetProperty.EtchLength) And NetProp.CustomProperties.Contains(NetProperty.ManHattanLength) Then
                        EtchLengthFound = True
                        If Not NetProp.CustomProperties.Contains(NetProperty.PercentManHattan) Then NetProp.CustomProperties.Add(NetProperty.PercentManHattan)
                    Else : EtchLengthFound = False
                    End If
                    ' Example: the header "Net Name,Etch Length,Manhattan Length" gives three
                    ' columns and lastColumn 2. If no header was found, lastColumn is -1.
                    lastColumn = intColumnCount - 1

                    ' Input the CP values to the hashtable
                    Do While (Not fInput.Peek() = -1)
                        strInputData = fInput.ReadLine()
                        ' Blank lines are skipped, and a line equal to the one just before it is
                        ' handled only once. Identical lines further apart are each processed
                        ' again, with the later values winning.
                        If (strInputData <> "") And (strInputData <> strOldString) Then
                            tmpCPValue.Clear()

                            Dim tmpstrCPValues() As String = strInputData.Split(tmpSeparator)
                            For Each strTempString In tmpstrCPValues
                                tmpCPValue.Add(strTempString)
                            Next
                            If ExclamationSeparated = False Then
                                ' Take the net name from the names column
                                strNetName = tmpCPValue(tmpNamesColumn)
                                ' Adds the CP values of the known columns
                                For j = 0 To lastColumn
                                    ' With the header above, the line "CLK,1200,1000" sets
                                    ' NetEtchLength 1200 and NetManhattanLength 1000 on the CLK
                                    ' entry. A net that is not a key in the hash table is ignored.
                                    ' A line with fewer fields than the header makes tmpCPValue(j)
                                    ' throw, which the Catch reports as an unreadable file.
                                    If arrColumnNames(j).ToUpper.StartsWith("ETCH LENGTH") Then
                                        If NetListHash.NetListHashTable.ContainsKey(strNetName) Then
                                            ' The entry is read, changed and stored back under the
                                            ' same key, which keeps the table current whether
                                            ' NetlistReference is a structure or a class.
                                            NetlistRef = NetListHash.NetListHashTable(strNetName)
                                            NetlistRef.NetEtchLength = tmpCPValue(j)
                                            NetListHash.NetListHashTable.Item(strNetName) = NetlistRef
                                        End If
                                    ElseIf arrColumnNames(j).ToUpper.StartsWith("MANHATTAN LENGTH") Then
                                        If NetListHash.NetListHashTable.ContainsKey(strNetName) Then
                                            NetlistRef = NetListHash.NetListHashTable(strNetName)
                                            NetlistRef.NetManhattanLength = tmpCPValue(j)
                                            NetListHash.NetListHashTable.Item(strNetName) = NetlistRef
                                        End If
                                    End If

                                Next
                            Else
                                ' Only lines whose first field is S carry data, and all other
                                ' lines are ignored. Removing that marker makes index j match
                                ' header column j. With the header "A!NET_NAME!NET_ETCH_LENGTH",
                                ' the line "S!CLK!1200" leaves CLK at index 0 and 1200 at index 1.
                                If tmpCPValue(0) = "S" Then
                                    tmpCPValue.RemoveAt(0)
                                    ' Take the net name from the names column
                                    strNetName = tmpCPValue(tmpNamesColumn)
                                    ' Adds the CP values of the known columns
                                    For j = 0 To lastColumn
                                        If arrColumnNames(j) = "NET_ETCH_LENGTH" Then
                                            If NetListHash.NetListHashTable.ContainsKey(strNetName) Then
                                                NetlistRef = NetListHash.NetListHashTable(strNetName)
                                                NetlistRef.NetEtchLength = tmpCPValue(j)
                                                NetListHash.NetListHashTable.Item(strNetName) = NetlistRef
                                            End If

                                        ElseIf arrColumnNames(j) = "NET_MANHATTAN_LENGTH" Then
                                            If NetListHash.NetListHashTable.ContainsKey(strNetName) Then
                                                NetlistRef = NetListHash.NetListHashTable(strNetName)
                                                NetlistRef.NetManhattanLength = tmpCPValue(j)
                                                NetListHash.NetListHashTable.Item(strNetName) = NetlistRef
                                            End If
                                        ElseIf arrColumnNames(j) = "NET_VIA_COUNT" Then
                                            If NetListHash.NetListHashTable.ContainsKey(strNetName) Then
                                                NetlistRef = NetListHash.NetListHashTable(strNetName)
                                                ' The via count column is stored on the entry as
                                                ' NoOfVias, and AddLayoutRptData later copies it to
                                                ' the ViaCount column.
                                                NetlistRef.NoOfVias = tmpCPValue(j)
                                                NetListHash.NetListHashTable.Item(strNetName) = NetlistRef
                                            End If
                                        End If

                                    Next
                                End If
                            End If
                        End If
                        ' Remembered for the duplicate test above. It is set for blank and skipped
                        ' lines too, so a blank line between two equal lines lets the second one
                        ' through.
                        strOldString = strInputData
                    Loop
                    ' Runs only after the whole file has been stored, and only when both length
                    ' columns were in the header.
                    If EtchLengthFound Then NetListHash.CalcPercentManHattan()
                    ' A file with neither header line is treated like a cancelled pick, so
                    ' AddLayoutRptData is not called.
                    If CPFound = False Then SelectOk = False
                Catch ex As Exception
                    ' Inform the user of the exception.
                    MsgBox("File could not be opened or read." & Environment.NewLine & "Please verify that the filename is correct, that you have " & _
                    "read permissions for the desired directory and that the file is not already open in another program." & Environment.NewLine & Environment.NewLine & "Exception: " & ex.Message)
                    ' Revert to original settings
                    SelectOk = False
                Finally
                    ' fInput stays Nothing when File.OpenRead failed, so the reader is closed only
                    ' if it was created.
                    If Not (fInput Is Nothing) Then
                        fInput.Close()
                        fInput = Nothing
                    End If
                End Try
                If SelectOk Then
                    Call AddLayoutRptData(np)
                End If
                CursorBusy(False)
                NetProperty = Nothing
                arrColumnNames.Clear()
                arrColumnNames = Nothing
                tmpCPValue.Clear()
                tmpCPValue = Nothing
            End If
        End With
    End Sub

    Private Sub AddLayoutRptData(ByRef NetProp As NetPropertyClass)
        With NetProp
            ' With no rows there is nothing to fill. None of the XNET, skew or tolerance steps
            ' runs, and the user only sees a message.
            If .dvPropertiesTable.Count > 0 Then
                Dim CPname, NetName As String
                Dim CPValue As Integer
                Dim NetProperty As New NetPropertyID
                Dim IsEtchLengthAdded As Boolean = False
                Dim tmpPropertyName As String
                Dim drview As DataRow

                .UpdateMasterTable()
                ' Pending edits are committed before new columns are added and cell values are
                ' overwritten below.
                .dvFilteredPropertiesTable.Table.AcceptChanges()

                'First Check if CPs already exists in table, if not add them
                For Each CPname In .CustomProperties
                    ' A property that already has a column is not added again, so loading the same
                    ' report twice adds no duplicate columns. New columns are Int32 and appear in
                    ' both property lists.
                    If Not (.PropertyTable.Contains(CPname)) Then
                        .PropertyTable.Add(CPname)
                        .NonSelectedPropertyTable.Add(CPname)
                        .dvPropertiesTable.Table.Columns.Add(CPname, GetType(System.Int32))
                        If CPname = NetProperty.EtchLength Then IsEtchLengthAdded = True
                    End If
                Next

                .PropertyTable.Sort()
                .NonSelectedPropertyTable.Sort()

                ' Every row is visited. Rows whose net is not in the hash table keep their values
                ' but still have their errors cleared below.
                For Each drview In .dvPropertiesTable.Table.Rows
                    NetName = drview(NetProperty.NetName)

                    'find CP value (key) in the hashtable
                    If NetListHash.NetListHashTable.ContainsKey(NetName) Then

                        'Now find the given CP value on that key in the variable table and add it to the list.
                        For Each tmpPropertyName In .CustomProperties
                            ' Each report-derived property copies its value from the net's hash
                            ' entry into the column of the same name. CPValue is an Integer, so
                            ' each value passes through an integer before it reaches the cell.
                            Select Case tmpPropertyName
                                Case NetProperty.EtchLength
                                    CPValue = NetListHash.NetListHashTable(NetName).NetEtchLength
                                    drview(tmpPropertyName) = CPValue

                                Case NetProperty.ManHattanLength
                                    CPValue = NetListHash.NetListHashTable(NetName).NetManhattanLength
                                    drview(tmpPropertyName) = CPValue

                                Case NetProperty.PercentManHattan
                                    CPValue = NetListHash.NetListHashTable(NetName).NetPercentManhattan
                                    drview(tmpPropertyName) = CPValue

                                Case NetProperty.ViaCount
                                    CPValue = NetListHash.NetListHashTable(NetName).NoOfVias
                                    drview(tmpPropertyName) = CPValue

                                ' This case is left empty so that Case Else does not blank the
                                ' XNET name column.
                                Case NetProperty.XNetName

                                Case Else
                                    ' Other custom property columns get no report data. A string
                                    ' cell is reset to empty, and an integer cell equal to Nothing
                                    ' is set to 0. A DBNull cell matches neither type test and is
                                    ' left as it is.
                                    If drview(tmpPropertyName).GetType.Equals(GetType(String)) Then
                                        drview(tmpPropertyName) = ""
                                    ElseIf drview(tmpPropertyName).GetType.Equals(GetType(Integer)) And drview(tmpPropertyName) = Nothing Then
                                        drview(tmpPropertyName) = 0
                                    End If
                            End Select

                        Next
                    End If
                    ' Errors from an earlier run are removed before the steps below set new ones.
                    ' AcceptChanges marks the filled values as unchanged.
                    drview.ClearErrors()
                    drview.AcceptChanges()
                Next

                Call XNET.FindXNets(NetListHash.NetListHashTable, NetProp, frmMainMenu.NetlistData)
                ' This step must come before the skew and tolerance checks, because both read the
                ' XNET total length it writes. CheckEtchLengthTol runs last and clears only its
                ' own etch length column error.
                Call AddXNetEtchLengthToTable(NetProp)
                Call CalcDiffPairLengthMatch(NetProp)
                Call CheckEtchLengthTol(NetProp)

                NetProperty = Nothing
            Else
                MsgBox("No Data available")

            End If


        End With

    End Sub

    ''' <summary>
    ''' Computes the etch length skew between the two rows of each differential pair and flags rows
    ''' whose skew exceeds their own DiffPairTol value. Results go into the segment skew and total
    ''' skew columns, and failures go into column errors and row errors.
    ''' </summary>
    Private Sub CalcDiffPairLengthMatch(ByRef NetProp As NetPropertyClass)
        Dim NetProperty As New NetPropertyID
        ' The DiffPairSkew column is created only once. It needs etch lengths, a tolerance
        ' property and diff pairs, and it starts at 0 in every row.
        If Not NetProp.CustomProperties.Contains(NetProperty.DiffPairSkew) And NetProp.CustomProperties.Contains(NetProperty.EtchLength) And NetProp.PropertyTable.Contains(NetProperty.DiffPairTol) And NetProp.PropertyTable.Contains(NetProperty.DiffPair) Then
            NetProp.CustomProperties.Add(NetProperty.DiffPairSkew)
            NetProp.PropertyTable.Add(NetProperty.DiffPairSkew)
            NetProp.NonSelectedPropertyTable.Add(NetProperty.DiffPairSkew)
            NetProp.dvPropertiesTable.Table.Columns.Add(NetProperty.DiffPairSkew, GetType(System.Int32))
            For Each drow As DataRow In NetProp.dvPropertiesTable.Table.Rows
                drow(NetProperty.DiffPairSkew) = 0
            Next
            NetProp.PropertyTable.Sort()
            NetProp.NonSelectedPropertyTable.Sort()
        End If
        With NetProp
            ' Nothing is done unless the skew column exists, either from before or from the block
            ' above, and the table has rows.
            If .CustomProperties.Contains(NetProperty.DiffPairSkew) And (.dvPropertiesTable.Count > 0) Then
                Dim NetName1, NetName2, XNetName1 As String
                Dim i, j, tmpLengthTol, MaxLength, differenceLength As Integer
                Dim drow1, drow2 As DataRow
                Dim drowarray() As DataRow
                Dim tmpDRow As DataRow
                Dim trows() As DataRow
                Dim CheckXNetSkew As Boolean
                Dim IsLengthTolAdded, IsSegmSkewAdded, IsXNETSet As Boolean

                If .PropertyTable.Contains(NetProperty.DiffPairTol) Then
                    IsLengthTolAdded = True
                Else
                    IsLengthTolAdded = False
                End If
                ' When the segment skew column exists, rows are paired by XNET diff pair name
                ' instead of the plain diff pair name, and segment skew is written and checked.
                If .PropertyTable.Contains(NetProperty.DiffPairSegmSkew) Then
                    IsSegmSkewAdded = True
                Else
                    IsSegmSkewAdded = False
                End If

                If .CustomProperties.Contains(NetProperty.XNetName) Then
                    IsXNETSet = True
                Else
                    IsXNETSet = False
                End If

                'Sort table after the DiffPair net names 
                If IsSegmSkewAdded Then
                    ' Sorting by the pair name puts both rows of a pair next to each other, which
                    ' the pairwise walk below relies on. Rows with an empty name are not selected.
                    drowarray = .dvPropertiesTable.Table.Select(NetProperty.XNetDiffPair & " <> ''", NetProperty.XNetDiffPair)
                Else
                    drowarray = .dvPropertiesTable.Table.Select(NetProperty.DiffPair & " <> ''", NetProperty.DiffPair)
                End If

                'Check each diff pair name against the previous one, if they are the same, calculate their difference in length, add it to both net rows
                'Then check if the tolerance is exceeded, if so set an error message.
                i = 0
                j = 1

                ' Example with the sorted names A, A, B, C, C: rows 0 and 1 form a pair, giving i
                ' 2 and j 3. B differs from C, so B gets skew 0, giving i 3 and j 4. Rows 3 and 4
                ' then pair, and the loop ends once j passes the last index. A final row with no
                ' partner is therefore not visited again.
                Do While j <= drowarray.Length - 1
                    Dim tmpString As String
                    drow1 = drowarray(i)
                    drow2 = drowarray(j)
                    'Check first Differential pair net name against XNET_DIFF_PAIR
                    If IsSegmSkewAdded Then
                        NetName1 = drow1(NetProperty.XNetDiffPair)
                        NetName2 = drow2(NetProperty.XNetDiffPair)
                    Else
                        NetName1 = drow1(NetProperty.DiffPair)
                        NetName2 = drow2(NetProperty.DiffPair)
                    End If
                    If NetName1 <> "" And NetName2 <> "" Then
                        If NetName1 = NetName2 Then
                            ' Example: etch lengths 1250 and 1200 give a difference of 50,
                            ' whichever row comes first.
                            differenceLength = Math.Abs(drow1(NetProperty.EtchLength) - drow2(NetProperty.EtchLength))
                            'Add the difference length to each net segment, when the table has
                            'the segment skew column
                            If IsSegmSkewAdded Then
                                drow1(NetProperty.DiffPairSegmSkew) = differenceLength
                                drow2(NetProperty.DiffPairSegmSkew) = differenceLength
                            End If

                            'If tolerance data is available, then check if spec is met otherwise set error message
                            If IsLengthTolAdded Then
                                CheckXNetSkew = False
                                'Check if row has XNET name, if so then also check total XNET skew
                                If IsXNETSet Then
                                    ' The total XNET skew is checked only when both rows of the
                                    ' pair have an XNET name.
                                    If drow1(NetProperty.XNetName) <> "" And drow2(NetProperty.XNetName) <> "" Then
                                        CheckXNetSkew = True
                                    End If
                                End If

                                'First take the Diff pair tolerance and convert it into integer, then check skew of segment 1
                                tmpLengthTol = ConvertStrToInt(drow1(NetProperty.DiffPairTol))
                                ' A tolerance of "25mil" converts to 25, so a difference of 50
                                ' stores "Segment Skew = Tol + 25. " on the row. Each row is
                                ' checked against its own tolerance, so only one row of a pair may
                                ' be flagged.
                                If IsSegmSkewAdded And differenceLength > tmpLengthTol Then
                                    MaxLength = differenceLength - tmpLengthTol
                                    drow1.SetColumnError(NetProperty.DiffPairSegmSkew, "Segment Skew = Tol + " & MaxLength.ToString & ". ")
                                    drow1.RowError = "NET segment does not meet " & NetProperty.DiffPairTol & " spec. "
                                End If

                                'Then check skew of segment 2
                                tmpLengthTol = ConvertStrToInt(drow2(NetProperty.DiffPairTol))
                                If IsSegmSkewAdded And differenceLength > tmpLengthTol Then
                                    MaxLength = differenceLength - tmpLengthTol
                                    drow2.SetColumnError(NetProperty.DiffPairSegmSkew, "Segment Skew = Tol + " & MaxLength.ToString & ". ")
                                    drow2.RowError = "NET segment does not meet " & NetProperty.DiffPairTol & " spec. "
                                End If

                                'Next check the total XNET skew
                                If CheckXNetSkew Then
                                    ' The XNET totals are compared only for a pair whose rows each
                                    ' carry their own XNET name as net name. Pairs of other legs
                                    ' skip this step.
                                    If (drow1(NetProperty.NetName) = drow1(NetProperty.XNetName)) And _
                                                (drow2(NetProperty.NetName) = drow2(NetProperty.XNetName)) Then
                                        ' XNetEtchLength holds the sum over all legs, written
                                        ' earlier by AddXNetEtchLengthToTable. differenceLength is
                                        ' reused here, replacing the segment difference.
                                        differenceLength = Math.Abs(drow1(NetProperty.XNetEtchLength) - drow2(NetProperty.XNetEtchLength))
                                        drow1(NetProperty.DiffPairSkew) = differenceLength
                                        drow2(NetProperty.DiffPairSkew) = differenceLength

                                        'First take the Diff pair tolerance and convert it into integer, then check skew of XNET 1
                                        tmpLengthTol = ConvertStrToInt(drow1(NetProperty.DiffPairTol))
                                        If differenceLength > tmpLengthTol Then
                                            MaxLength = differenceLength - tmpLengthTol
                                            XNetName1 = drow1(NetProperty.XNetName)
                                            If XNetName1 <> "" Then
                                                ' The XNET name is quoted inside a DataTable filter
                                                ' expression. Doubling single quotes keeps a name
                                                ' that contains an apostrophe as one literal.
                                                trows = .dvPropertiesTable.Table.Select(NetProperty.XNetName & " = '" & Replace(XNetName1, "'", "''") & "'")
                                                For Each tmpDRow In trows
                                                    tmpString = tmpDRow.GetColumnError(NetProperty.DiffPairSkew)
                                                    ' Messages are appended rather than replaced, so a
                                                    ' leg of an XNET that fails in several checks keeps
                                                    ' every message in both its column error and its row
                                                    ' error.
                                                    tmpDRow.SetColumnError(NetProperty.DiffPairSkew, tmpString & "XNET Skew = Tol + " & MaxLength.ToString & ". ")
                                                    tmpDRow.RowError &= "Total XNET does not meet " & NetProperty.DiffPairTol & " spec. "
                                                Next
                                            End If
                                        End If

                                        ' The same total difference is checked again against the
                                        ' second row's tolerance. Its XNET legs are flagged
                                        ' independently of the first.
                                        tmpLengthTol = ConvertStrToInt(drow2(NetProperty.DiffPairTol))
                                        If differenceLength > tmpLengthTol Then
                                            MaxLength = differenceLength - tmpLengthTol
                                            XNetName1 = drow2(NetProperty.XNetName)
                                            If XNetName1 <> "" Then
                                                trows = .dvPropertiesTable.Table.Select(NetProperty.XNetName & " = '" & Replace(XNetName1, "'", "''") & "'")
                                                For Each tmpDRow In trows
                                                    tmpString = tmpDRow.GetColumnError(NetProperty.DiffPairSkew)
                                                    tmpDRow.SetColumnError(NetProperty.DiffPairSkew, tmpString & "XNET Skew = Tol + " & MaxLength.ToString & ". ")
                                                    tmpDRow.RowError &= "Total XNET does not meet " & NetProperty.DiffPairTol & " spec. "
                                                Next
                                            End If
                                        End If
                                    End If
                                Else
                                End If


                            End If

                            drowarray(i) = drow1
                            drowarray(j) = drow2
                            ' A matched pair uses up both rows, so the walk moves on to the next
                            ' two.
                            i += 2
                            j += 2
                        Else
                            ' A row whose name differs from the next one has no partner here, so
                            ' its skew is reset to 0 and the walk moves on by one row.
                            drow1(NetProperty.DiffPairSkew) = 0
                            drowarray(i) = drow1
                            i += 1
                            j += 1
                        End If
                    Else
                        ' Setting j to the array length ends the walk at the first pair of rows in
                        ' which either name is empty.
                        j = drowarray.Length
                    End If
                Loop

                drow1 = Nothing
                drow2 = Nothing
                drowarray = Nothing
                trows = Nothing
                tmpDRow = Nothing
            End If

        End With
        NetProperty = Nothing
    End Sub
    ''' <summary>
    ''' Checks each row that has a total etch length tolerance against the minimum and maximum
    ''' parsed from it. XNET legs use the XNET total length, and other rows use their own etch
    ''' length.
    ''' </summary>
    Private Sub CheckEtchLengthTol(ByRef NetProp As NetPropertyClass)
        Dim NetProperty As New NetPropertyID
        With NetProp
            If .PropertyTable.Contains(NetProperty.TotalEtchLength) And .PropertyTable.Contains(NetProperty.EtchLength) And .dvPropertiesTable.Count > 0 Then
                ' Keeps only digits and dots, so units, signs and spaces around the numbers are
                ' removed before conversion.
                Dim nonDigitChars As New System.Text.RegularExpressions.Regex("[^\d\.]")
                Dim str1, strTotTolerance As String
                Dim maxlength As Integer
                Dim minLength, netLength As Integer
                Dim drow As DataRow
                Dim drowarray() As DataRow
                Dim FirstLengthComplete, IsXNETSet, isXNET As Boolean
                If .CustomProperties.Contains(NetProperty.XNetName) Then
                    IsXNETSet = True
                Else : IsXNETSet = False
                End If
                'Get List of rows with total etch length tolerance information
                drowarray = .dvPropertiesTable.Table.Select(NetProperty.TotalEtchLength & " <> ''")

                For Each drow In drowarray
                    strTotTolerance = drow(NetProperty.TotalEtchLength)
                    ' Marks that the next part read is the first one, which is the minimum.
                    FirstLengthComplete = True
                    ' The part before the first colon is the minimum, and later parts set the
                    ' maximum. "100mil:250mil" gives 100 to 250, ":250" gives 0 to 250, and "100:"
                    ' or "100" gives 100 with no upper limit.
                    maxlength = Integer.MaxValue
                    For Each str1 In strTotTolerance.Split(":")
                        'Remove all possible symbols and characters before or after digits
                        str1 = nonDigitChars.Replace(str1, "")
                        If FirstLengthComplete Then
                            If str1 = "" Then minLength = 0 Else minLength = str1
                            FirstLengthComplete = False
                        Else
                            If str1 = "" Then maxlength = Integer.MaxValue Else maxlength = str1
                        End If

                    Next
                    isXNET = False

                    If IsXNETSet Then
                        ' A row counts as an XNET leg only when the XNET name column is a custom
                        ' property and the row's XNET name is not empty.
                        If drow(NetProperty.XNetName) <> "" Then
                            isXNET = True
                        End If
                    End If

                    ' Only this check's own error is cleared, so skew errors set by
                    ' CalcDiffPairLengthMatch stay.
                    drow.SetColumnError(NetProperty.EtchLength, "")
                    'If row has XNET_Name, then compare XNET length to TOT_tol length spec
                    If isXNET Then
                        netLength = drow(NetProperty.XNetEtchLength)
                        ' Example: with the tolerance "100:250", a length of 270 gives "Net Tol
                        ' +20" and a length of 80 gives "Net Tol -20". The XNET messages also
                        ' append the XNET total after an equals sign.
                        If netLength < minLength Then
                            drow.SetColumnError(NetProperty.EtchLength, "XNET Tol -" & (minLength - netLength).ToString & " = " & drow(NetProperty.XNetEtchLength))
                            drow.RowError = "XNET does not meet length spec"
                        End If
                        If netLength > maxlength Then
                            drow.SetColumnError(NetProperty.EtchLength, "XNET Tol +" & (netLength - maxlength).ToString & " = " & drow(NetProperty.XNetEtchLength))
                            drow.RowError = "XNET does not meet length spec"
                        End If
                    Else
                        netLength = drow(NetProperty.EtchLength)
                        If netLength < minLength Then
                            drow.SetColumnError(NetProperty.EtchLength, "Net Tol -" & (minLength - netLength).ToString)
                            drow.RowError = "NET does not meet length spec"
                        End If
                        If netLength > maxlength Then
                            drow.SetColumnError(NetProperty.EtchLength, "Net Tol +" & (netLength - maxlength).ToString)
                            drow.RowError = "NET does not meet length spec"
                        End If
                    End If


                Next
                nonDigitChars = Nothing
            End If

        End With
        NetProperty = Nothing
    End Sub

    ''' <summary>
    ''' Sums the etch length of every row whose XNET name equals NetName, so the total covers all
    ''' legs of that XNET. A name that matches no row returns 0. Single quotes are doubled so the
    ''' name stays one literal in the filter.
    ''' </summary>
    Private Function CalculateXNETLength(ByRef NetProp As NetPropertyClass, ByVal NetName As String)
        With NetProp
            Dim TotLength As Integer = 0
            Dim NetProperty As New NetPropertyID
            Dim drow As DataRow
            Dim drowarray() As DataRow
            'Find the Etchlength of legs belonging the XNET name. 
            drowarray = .dvPropertiesTable.Table.Select(NetProperty.XNetName & " = '" & Replace(NetName, "'", "''") & "'")
            For Each drow In drowarray
                TotLength += drow(NetProperty.EtchLength)
            Next
            NetProperty = Nothing
            Return TotLength
        End With
    End Function
    Private Sub AddXNetEtchLengthToTable(ByRef NetProp As NetPropertyClass)
        With NetProp
            Dim NetProperty As New NetPropertyID
            Dim drow As DataRow
            Dim drowarray() As DataRow

            ' Runs only when the table has rows, the etch length column exists and both XNET
            ' columns are custom properties. Every leg of an XNET gets the same total: legs of 300
            ' and 450 both store 750. The total is recomputed for each leg, with one Select per
            ' row.
            If .PropertyTable.Contains(NetProperty.EtchLength) And (.dvPropertiesTable.Count > 0) And .CustomProperties.Contains(NetProperty.XNetEtchLength) And .CustomProperties.Contains(NetProperty.XNetName) Then
                'Find all rows from table where XNET_NAME is <> ""
                drowarray = .dvPropertiesTable.Table.Select(NetProperty.XNetName & " <> ''")
                'Add the etchlengths together and then add to the row in XNET_eTCHLength_total
                For Each drow In drowarray
                    drow(NetProperty.XNetEtchLength) = CalculateXNETLength(NetProp, drow(NetProperty.XNetName))

                Next
            End If

            NetProperty = Nothing
        End With

    End Sub

    ''' <summary>
    ''' Strips every character except digits and dots, then converts what remains. An empty result
    ''' gives 0, so "25mil" gives 25 and "n/a" gives 0. The diff pair skew check uses this to read
    ''' tolerances.
    ''' </summary>
    Function ConvertStrToInt(ByVal strInput As String) As Integer
        'Remove all possible symbols and characters before or after digits
        Dim nonDigitChars As New System.Text.RegularExpressions.Regex("[^\d\.]")
        strInput = nonDigitChars.Replace(strInput, "")
        Dim outInteger As Integer
        If strInput = "" Then
            outInteger = 0
        Else : outInteger = strInput
        End If
        Return outInteger


    End Function

End Module
