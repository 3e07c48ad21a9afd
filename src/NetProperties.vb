' Reads net property lines from a netlist into a NetPropertyClass and turns them into a DataTable
' with one row per net and one column per property. It then filters that table for display and
' writes property sets back out as quoted update files. Parsing goes through processPropLine,
' whose ByRef state and carried property name and value must be kept by the caller from one line
' to the next. CreatePropTablesFromData has to run after parsing, because it fills the property
' lists and both views that the filter, search and save routines read. The save routines gather
' values into property-keyed hashtables of per-net entries and pass them to OutputPropertyData,
' which writes every ".lbl_" block, while a separate utility converts a CSV file into a quoted
' column layout.
Imports System.IO
Imports System.Text.RegularExpressions

Module NetProperties
#Region "INPUT DATA"
#Region "Reading Property Values"
    ''' <summary>
    ''' Parses one line character by character with a state machine whose state survives across
    ''' calls. A line starts with a property name, followed either by a space and a value ended by
    ''' ";" or by ";" alone, and then net names separated by spaces or commas. Each finished net is
    ''' stored with that name and value, and both are returned in strNextPropName and
    ''' strNextPropValue so that a following line starting with a space can list more nets for the
    ''' same property. Example: "WIDTH 10; CLK, RST" stores CLK and RST, each with WIDTH = 10.
    ''' </summary>
    Public Sub processPropLine(ByVal strOneLine As String, _
                               ByRef strNextPropName As String, _
                               ByRef strNextPropValue As String, _
                               ByRef CurrentState As ReadState, _
                               ByRef NetProperties As NetPropertyClass _
                               )
        Dim strPropName As String = ""
        Dim strPropValue As String = ""
        Dim chrTestChar As Char
        Dim DefinitionName As String

        For Each chrTestChar In strOneLine

            Select Case CurrentState
                Case ReadState.statePropertyName
                    ' A space as the first character leaves the name empty, which marks a
                    ' continuation line: the carried name and value are taken over and parsing
                    ' goes straight to the nets.
                    If chrTestChar = " " Then
                        If strPropName.Trim(New Char() {" "c}) = "" Then
                            strPropName = strNextPropName
                            strPropValue = strNextPropValue
                            CurrentState = ReadState.stateNetNameStart
                        Else
                            CurrentState = ReadState.statePropertyValue
                        End If
                    ElseIf chrTestChar = ";" Then
                        ' With no value, as in "NOROUTE; A", the property name doubles as its
                        ' value.
                        strPropValue = strPropName
                        CurrentState = ReadState.stateNetNameStart
                    Else
                        strPropName &= chrTestChar
                    End If

                Case ReadState.statePropertyValue
                    ' The value keeps every character up to ";", inner and trailing spaces
                    ' included; a value of only spaces falls back to the property name.
                    If chrTestChar = ";" Then
                        If strPropValue.Trim(New Char() {" "c}) = "" Then
                            strPropValue = strPropName
                        End If
                        CurrentState = ReadState.stateNetNameStart
                    Else
                        strPropValue &= chrTestChar
                    End If

                Case ReadState.stateNetNameStart
                    ' Spaces and semicolons before a net name are skipped, so "; A" and ",  B"
                    ' both reach the first letter of the name.
                    If chrTestChar = " " Or chrTestChar = ";" Then
                        'do nothing
                    Else
                        DefinitionName = chrTestChar
                        CurrentState = ReadState.stateNetName
                    End If

                Case ReadState.stateNetName
                    ' A net name ends at the first space or comma, but the net is only stored when
                    ' the next character is read, in stateNextNetName.
                    If chrTestChar = " " Or chrTestChar = "," Then
                        CurrentState = ReadState.stateNextNetName
                    Else
                        DefinitionName &= chrTestChar
                        ' An empty name here means no property was read on this line, as when the
                        ' state carried over from the previous call was already a net state, so
                        ' the carried property applies.
                        If strPropName = "" Then
                            strPropName = strNextPropName
                            strPropValue = strNextPropValue
                        End If
                    End If

                Case ReadState.stateNextNetName
                    ' The character after a separator stores the finished net and updates the
                    ' carry. A second separator, as in ", ", returns to skipping, while any other
                    ' character starts the next name at once so it is not lost.
                    NetProperties.AddNetProperty(DefinitionName, strPropName, strPropValue)
                    strNextPropName = strPropName
                    strNextPropValue = strPropValue
                    If chrTestChar = " " Or chrTestChar = "," Then
                        CurrentState = ReadState.stateNetNameStart
                    Else
                        DefinitionName = chrTestChar
                        CurrentState = ReadState.stateNetName
                    End If
            End Select
        Next chrTestChar

        ' The last net on a line has no following character to trigger the add above, so it is
        ' stored here while its name or separator is the last thing read. Nothing is stored when
        ' no property name was read or carried on this line, or when the line has no nets.
        If strPropName <> "" And (CurrentState = ReadState.stateNetName Or CurrentState = ReadState.stateNextNetName) Then 'this is to handle the end of a line with a single net.
            NetProperties.AddNetProperty(DefinitionName, strPropName, strPropValue)
            strNextPropName = strPropName
            strNextPropValue = strPropValue
        End If
    End Sub

#End Region
#Region "Data Filtering"

    ''' <summary>
    ''' Collects every property name from PropertyNetHashTable, sorts the names, and builds the
    ''' per-net display table from them. PropertyTable and NonSelectedPropertyTable both start with
    ''' the full sorted list, so at first every property is also listed as not selected. The
    ''' filtered view gets its own copy of the table, so edits made through
    ''' dvFilteredPropertiesTable do not reach dvPropertiesTable, whose row states are what the
    ''' modified-only save reads.
    ''' </summary>
    Public Sub CreatePropTablesFromData(ByRef NetProperties As NetPropertyClass)
        Dim PropTableItem As DictionaryEntry
        Dim PropertyTable As DataTable
        For Each PropTableItem In NetProperties.PropertyNetHashTable
            NetProperties.PropertyTable.Add(CType(PropTableItem.Key, String))
            NetProperties.NonSelectedPropertyTable.Add(CType(PropTableItem.Key, String))
        Next

        NetProperties.PropertyTable.Sort()
        NetProperties.NonSelectedPropertyTable.Sort()

        PropertyTable = CType(CreatePropDisplayTable(NetProperties.NetPropertyHashTable, _
                          NetProperties.NetTable, _
                          NetProperties.PropertyTable), DataTable)

        NetProperties.dvPropertiesTable.Table = PropertyTable
        ' Sorting the view by NET_NAME orders rows for display; the table's own row order stays
        ' that of NetTable.
        NetProperties.dvPropertiesTable.Sort = "NET_NAME"

        NetProperties.dvFilteredPropertiesTable.Table = NetProperties.dvPropertiesTable.Table.Copy

    End Sub
    ''' <summary>
    ''' Builds a table keyed on NET_NAME with one string column per property, in PropsInDesign
    ''' order, and one row per net in NetsInDesign. NetPropTable maps a net name to a hashtable of
    ''' property name to NetlistProperty. A property that a net lacks, or a net with no entry at
    ''' all, gets "", so no cell is DBNull. A net listed twice in NetsInDesign breaks the unique
    ''' primary key, and Rows.Add throws.
    ''' </summary>
    Public Function CreatePropDisplayTable(ByRef NetPropTable As Hashtable, _
                                           ByRef NetsInDesign As ArrayList, _
                                           ByRef PropsInDesign As ArrayList _
                                           )
        Dim NetListRow As DataRow
        Dim NetPropRow As Hashtable = Nothing
        Dim strProperty, strNet As String
        Dim PropVal As New NetlistProperty
        Dim PropertyTable As New DataTable("Properties")
        Dim PrimaryKeys(0) As DataColumn
        Dim ItemCol As DataColumn

        PropertyTable.Clear()
        PropertyTable.MinimumCapacity = 100
        ' Net names are case sensitive, as in the netlist, so "CLK" and "clk" are two rows.
        PropertyTable.CaseSensitive = True

        ItemCol = New DataColumn("NET_NAME", GetType(String))
        ItemCol.AllowDBNull = False
        ' A read-only column can still be set on a detached row, so the name is filled in from
        ' NewRow, but it cannot be changed once the row is in the table.
        ItemCol.Unique = True
        ItemCol.ReadOnly = True
        PropertyTable.Columns.Add(ItemCol)
        PrimaryKeys(0) = ItemCol
        PropertyTable.PrimaryKey = PrimaryKeys

        For Each strProperty In PropsInDesign
            PropertyTable.Columns.Add(strProperty, GetType(String))
        Next

        For Each strNet In NetsInDesign
            NetListRow = PropertyTable.NewRow()
            NetListRow.Item("NET_NAME") = strNet
            If NetPropTable.ContainsKey(strNet) Then
                NetPropRow = CType(NetPropTable.Item(strNet), Hashtable)
                For Each strProperty In PropsInDesign
                    If NetPropRow.ContainsKey(strProperty) Then
                        PropVal = CType(NetPropRow.Item(strProperty), NetlistProperty)
                        NetListRow.Item(strProperty) = PropVal.npValue
                    Else
                        NetListRow.Item(strProperty) = ""
                    End If
                Next strProperty
                ' Clearing empties the per-net hashtable held inside NetPropTable itself, so
                ' afterwards the net is still listed there but with no properties; a second build
                ' from the same table would show blanks.
                NetPropRow.Clear()
                NetPropRow = Nothing
            Else
                For Each strProperty In PropsInDesign
                    NetListRow.Item(strProperty) = ""
                Next strProperty
            End If

            PropertyTable.Rows.Add(NetListRow)
        Next strNet

        Return PropertyTable
    End Function
#End Region
#Region "Filtered data for display"
    ''' <summary>
    ''' Returns a copy of the view's table without the columns named in NonSelectedProperties. Names
    ''' with no matching column are skipped, and the source table is left as it was.
    ''' </summary>
    Public Function CreateFiltPropDisTable(ByRef dvPropTable As DataView, _
                                           ByRef NonSelectedProperties As ArrayList)
        Dim FilteredTable As DataTable = dvPropTable.Table.Copy
        Dim strColumn As String

        For Each strColumn In NonSelectedProperties
            If FilteredTable.Columns.Contains(strColumn) Then
                FilteredTable.Columns.Remove(strColumn)

            End If
        Next

        Return FilteredTable
    End Function
    ''' <summary>
    ''' Removes rows in place from the view's table and returns the same view. A row goes when its
    ''' NET_NAME is not in SelectedNets, and, when boolNetsWithProps is set, also when every cell
    ''' outside the skipped columns is "". The skipped columns are those named in CustomProperties
    ''' plus the one named by NetPropertyID.NetName, each only if present in the table.
    ''' </summary>
    Public Function FiltNetsInPropDisTable(ByRef dvFiltPropTable As DataView, _
                                           ByRef SelectedNets As ArrayList, _
                                           ByVal CustomProperties As ArrayList, _
                                           ByVal boolNetsWithProps As Boolean _
                                           )
        Dim rwNetProps As DataRow
        Dim strKey, strItem As String
        Dim NumberOfTableRows, RowCount, ColumnCount As Integer
        Dim boolBlankNet As Boolean = False
        Dim tmpNetPropID As New NetPropertyID
        Dim FormFieldCols As New ArrayList
        Dim ixColumnNumber As Integer

        NumberOfTableRows = dvFiltPropTable.Table.Rows.Count
        RowCount = 0
        ColumnCount = 0

        For Each strKey In CustomProperties
            ixColumnNumber = dvFiltPropTable.Table.Columns.IndexOf(strKey)
            If ixColumnNumber >= 0 Then FormFieldCols.Add(ixColumnNumber)
        Next

        ixColumnNumber = dvFiltPropTable.Table.Columns.IndexOf(tmpNetPropID.NetName)
        If ixColumnNumber >= 0 Then FormFieldCols.Add(ixColumnNumber)

        ' Removing a row shifts later rows down one index, so RowCount only advances past a kept
        ' row, and the bound shrinks on each removal. Example: with rows A, B, C and only A and C
        ' selected, A is kept (index becomes 1), B is removed (bound becomes 2), and C, now at
        ' index 1, is kept.
        While RowCount < NumberOfTableRows
            rwNetProps = dvFiltPropTable.Table.Rows.Item(RowCount)
            strKey = CType(rwNetProps.Item("NET_NAME"), String)
            If Not SelectedNets.Contains(strKey) Then
                ' Rows.Remove takes the row out of the table entirely instead of marking it
                ' deleted, so no row state records the removal.
                dvFiltPropTable.Table.Rows.Remove(rwNetProps)
                NumberOfTableRows -= 1
            ElseIf boolNetsWithProps Then
                boolBlankNet = True
                ColumnCount = 0
                For Each strItem In rwNetProps.ItemArray
                    ' Positions in FormFieldCols are matched against the running ColumnCount,
                    ' which relies on ItemArray following the column order.
                    If Not FormFieldCols.Contains(ColumnCount) Then
                        If strItem <> "" Then
                            boolBlankNet = False
                        End If
                    End If
                    ColumnCount += 1
                Next
                If boolBlankNet = True Then
                    dvFiltPropTable.Table.Rows.Remove(rwNetProps)
                    NumberOfTableRows -= 1
                Else
                    RowCount += 1
                End If
            Else
                RowCount += 1
            End If
        End While

        FormFieldCols.Clear()
        FormFieldCols = Nothing
        tmpNetPropID = Nothing

        Return dvFiltPropTable
    End Function
#End Region
#Region "Search Net List"
    ''' <summary>
    ''' Adds matching net names to NetSearchTable; the additions reach the caller's list even though
    ''' it is passed ByVal, since only the reference is copied. Text without "*" must equal a net
    ''' name exactly and is added whether or not the net is already selected. Text with "*" becomes
    ''' an anchored regular expression, and nets already in SelectedTable are left out.
    ''' </summary>
    Public Sub SearchForNet(ByVal strSearchText As String, _
                            ByRef arrNetlist As ArrayList, _
                            ByVal NetSearchTable As ArrayList, _
                            ByRef SelectedTable As ArrayList _
                            )
        Dim strKey, strSelectedItem As String
        Dim boolInSelected As Boolean
        Dim NamePattern As Regex

        If strSearchText.IndexOf("*") = -1 Then
            If arrNetlist.Contains(strSearchText) Then
                NetSearchTable.Add(strSearchText)
            End If
        Else
            ' Every character but "*" is taken literally, such as ".", "(" or "?".
            strSearchText = Regex.Escape(strSearchText.Replace(ControlChars.Quote, ""))

            ' Regex.Escape turned each "*" into "\*", which is replaced here by up to 40
            ' non-whitespace characters. Example: "CLK*" gives "^CLK\S{0,40}$", matching "CLK" and
            ' "CLK_A" but not "XCLK".
            strSearchText = "^" & strSearchText.Replace("\*", "\S{0,40}") & "$"
            NamePattern = New Regex(strSearchText)


            For Each strKey In arrNetlist
                If NamePattern.IsMatch(strKey) Then
                    boolInSelected = False
                    For Each strSelectedItem In SelectedTable
                        If strSelectedItem = strKey Then
                            boolInSelected = True
                        End If
                    Next
                    If Not boolInSelected Then
                        NetSearchTable.Add(strKey)
                    End If
                End If
            Next

            NamePattern = Nothing
        End If

    End Sub
#End Region
#End Region
#Region "DISPLAY DATA"


#Region "EXCEL Generate"
#End Region
#Region "ORCAD Generate"
#Region "File Browse"
    ''' <summary>
    ''' Shows an open dialog built from FileFilter and reports in boolValidFile whether a usable
    ''' file was picked. strFileName is set only when the dialog returns OK, and CheckFileExists
    ''' makes sure the chosen file already exists at that point.
    ''' </summary>
    Public Sub FileBrowseOpen(ByRef strFileName As String, _
                          ByVal FileFilter As structFileExt, _
                          ByRef boolValidFile As Boolean, _
                          ByRef boolChkExtension As Boolean _
                          )
        Dim OpenFileName As New OpenFileDialog

        With OpenFileName
            .Filter = CType(FileFilter.FilterText, String)
            .FilterIndex = 1
            .Title = "Open " & FileFilter.Title & " File"
            .CheckFileExists = True
            .CheckPathExists = True
            .ValidateNames = True
        End With

        boolValidFile = OpenFileName.ShowDialog = DialogResult.OK

        If boolValidFile Then
            strFileName = OpenFileName.FileName
            ' The name is upper-cased before the test, so it only passes when FileFilter.Extension
            ' is upper case, while an extension of ".*" accepts any file. A file that fails is
            ' rejected with a message even though the dialog returned OK.
            If boolChkExtension And (Not strFileName.ToUpper.EndsWith(CType(FileFilter.Extension, String))) And (Not FileFilter.Extension = ".*") Then
                boolValidFile = False
                MsgBox("The file must have the correct Extension")
            End If
        End If

        OpenFileName.Dispose()
    End Sub
    ''' <summary>
    ''' Offers strOutputFileName as the starting name and returns the chosen one; the returned name
    ''' is only meaningful when boolValidFile is True. OverwritePrompt asks before an existing file
    ''' is replaced, and "txt" is added when the typed name has no extension.
    ''' </summary>
    Private Sub FileBrowseSaveAs(ByRef strOutputFileName As String, _
                          ByVal FileFilter As structFileExt, _
                          ByRef boolValidFile As Boolean _
                          )
        Dim SaveOpenFileName As New SaveFileDialog

        With SaveOpenFileName
            .DefaultExt = "txt"
            .FileName = strOutputFileName
            .Filter = CType(FileFilter.FilterText, String)
            .FilterIndex = 1
            .OverwritePrompt = True
            .Title = "Save " & FileFilter.Title & " File"
        End With

        boolValidFile = SaveOpenFileName.ShowDialog = DialogResult.OK
        strOutputFileName = SaveOpenFileName.FileName
        SaveOpenFileName.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Writes the builder's text to strFileName while the wait cursor shows. A failure is reported
    ''' in a message box rather than raised, so the cursor is reset either way.
    ''' </summary>
    Private Sub SaveAsFile(ByVal strFileName As String, _
                           ByRef strFileToSave As Text.StringBuilder, _
                           ByVal boolSaveSuccess As Boolean _
                           )
        CursorBusy(True)
        Try
            ' False overwrites any existing file instead of appending to it. Using closes the
            ' file even when writing fails.
            Using sw As New StreamWriter(strFileName, False)
                sw.Write(strFileToSave.ToString)
            End Using
        Catch ex As System.Exception
            MsgBox("File could not be saved." & Environment.NewLine & Environment.NewLine & "Exception: " & ex.Message)
        End Try
        CursorBusy(False)

    End Sub
#Region "ORCAD PROPERTY"
    ''' <summary>
    ''' Switches between the wait cursor and the default cursor through Cursor.Current.
    ''' </summary>
    Public Sub CursorBusy(ByVal boolBusy As Boolean)
        If boolBusy Then
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        Else
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Asks for an output file, suggesting "NoFile.swp", then fills a builder according to
    ''' enSaveType and writes it; nothing is written if the dialog is cancelled. OriginalAssigned
    ''' writes the properties as parsed, from PropertyNetHashTable. ModifiedOnly writes only the
    ''' cells whose current value differs from the original in rows marked Modified. The other cases
    ''' read the current table with two flags: whether empty values are left out, and whether only
    ''' the filtered view's table is used.
    ''' </summary>
    Public Sub SavePropFileForOrcad(ByRef NetProperties As NetPropertyClass, _
                                    ByRef enSaveType As enSavePropType _
                                    )

        Dim strPropertyFile As New Text.StringBuilder("", 5000)
        Dim strFileName As String = "NoFile.swp"
        Dim boolValidFile As Boolean = True
        Dim FileFilter As New structFileExt

        If boolValidFile Then
            With FileFilter
                .FileType = structFileExt.eType.SWP
            End With

            FileBrowseSaveAs(strFileName, FileFilter, boolValidFile)
        End If

        If boolValidFile Then
            Select Case enSaveType
                Case enSavePropType.ModifiedOnly
                    OutputModifiedPropertyData(NetProperties, strPropertyFile)
                Case enSavePropType.DisplayedNets
                    OutputCurrentPropertyData(NetProperties, strPropertyFile, False, True)
                Case enSavePropType.DisplayedAssignedProps
                    OutputCurrentPropertyData(NetProperties, strPropertyFile, True, True)
                Case enSavePropType.OriginalAssigned
                    OutputPropertyData(NetProperties.PropertyNetHashTable, strPropertyFile)
                Case enSavePropType.CurrentAssigned
                    OutputCurrentPropertyData(NetProperties, strPropertyFile, True, False)
                Case enSavePropType.CurrentAll
                    OutputCurrentPropertyData(NetProperties, strPropertyFile, False, False)
            End Select

            SaveAsFile(strFileName, strPropertyFile, boolValidFile)
        End If

        strPropertyFile = Nothing

    End Sub
    ''' <summary>
    ''' Writes one block per property, with properties and nets each in sorted order.
    ''' PropertyHashTable maps a property name to a hashtable of net name to NetlistProperty, whose
    ''' npName is written as the net and npValue as the value. Example: WIDTH with CLK = 10 gives
    ''' ".lbl_WIDTH  UpdateProperties  Nets", then "{Net Name}" and "WIDTH" in quotes, then "CLK"
    ''' "10", then ".End" and two blank lines. Appends to strSWPFile reach the caller's builder,
    ''' since only the reference is copied.
    ''' </summary>
    Private Sub OutputPropertyData(ByRef PropertyHashTable As Hashtable, _
                                   ByVal strSWPFile As Text.StringBuilder _
                                   )
        Dim PropRow As DictionaryEntry
        Dim NetProp As DictionaryEntry
        Dim PropTable As Hashtable
        Dim PropDetails As NetlistProperty
        Dim strNameArray As New ArrayList
        Dim strNetArray As New ArrayList
        Dim strPropName, strNetName As String
        Dim chrQuote As Char = ControlChars.Quote

        For Each NetProp In PropertyHashTable
            strNameArray.Add(NetProp.Key)
        Next

        strNameArray.Sort()

        For Each strPropName In strNameArray
            strSWPFile.Append(".lbl_" & strPropName & "  UpdateProperties  Nets" & Environment.NewLine)
            strSWPFile.Append(chrQuote & "{Net Name}" & chrQuote & "  " & chrQuote & strPropName & chrQuote & Environment.NewLine)
            PropTable = CType(PropertyHashTable.Item(strPropName), Hashtable)
            ' The net list is reused for every property, so it is cleared before each one.
            strNetArray.Clear()

            For Each PropRow In PropTable
                strNetArray.Add(PropRow.Key)
            Next

            strNetArray.Sort()

            For Each strNetName In strNetArray
                PropDetails = CType(PropTable.Item(strNetName), NetlistProperty)
                strSWPFile.Append(chrQuote & PropDetails.npName.ToString & chrQuote & "  " & chrQuote & PropDetails.npValue.ToString & chrQuote & Environment.NewLine)
            Next

            strSWPFile.Append(".End" & Environment.NewLine & Environment.NewLine & Environment.NewLine)
        Next

        strNameArray.Clear()
        strNameArray = Nothing
        strNetArray.Clear()
        strNetArray = Nothing

    End Sub
    ''' <summary>
    ''' Gathers, from rows in the Modified state, each non-custom column whose current value differs
    ''' from its original, and arranges them in the property-to-nets layout that OutputPropertyData
    ''' writes. NET_NAME is read-only, so it never differs and never appears as a property. Because
    ''' NET_NAME is the primary key, a net occurs once per property, and the inner Add never meets a
    ''' duplicate key.
    ''' </summary>
    Private Sub OutputModifiedPropertyData(ByRef NetProperties As NetPropertyClass, _
                                           ByVal strSWPFile As Text.StringBuilder _
                                           )
        Dim strItem As String
        Dim PropDetails As New NetlistProperty
        Dim hshChangedProperties As New Hashtable
        Dim PropColumn As DataColumn
        Dim PropertyRow As DataRow
        Dim PropTable As Hashtable

        For Each PropertyRow In NetProperties.dvPropertiesTable.Table.Rows
            If PropertyRow.RowState = DataRowState.Modified Then
                For Each PropColumn In NetProperties.dvPropertiesTable.Table.Columns
                    strItem = PropColumn.ToString
                    If Not NetProperties.CustomProperties.Contains(strItem) Then
                        ' DataRowVersion.Original is read only after the Modified test, since a
                        ' row in that state is the kind that holds both an original and a current
                        ' version.
                        If PropertyRow.Item(strItem, DataRowVersion.Original) <> PropertyRow.Item(strItem, DataRowVersion.Current) Then
                            PropDetails.npKey = strItem
                            PropDetails.npName = CType(PropertyRow.Item("NET_NAME"), String)
                            PropDetails.npValue = CType(PropertyRow.Item(strItem, DataRowVersion.Current), String)
                            If hshChangedProperties.Contains(PropDetails.npKey) Then
                                PropTable = CType(hshChangedProperties.Item(PropDetails.npKey), Hashtable)
                                PropTable.Add(PropDetails.npName, PropDetails)
                                hshChangedProperties.Item(PropDetails.npKey) = PropTable
                            Else
                                PropTable = New Hashtable
                                PropTable.Add(PropDetails.npName, PropDetails)
                                hshChangedProperties.Add(PropDetails.npKey, PropTable)
                            End If
                        End If
                    End If
                Next
            End If
        Next

        OutputPropertyData(hshChangedProperties, strSWPFile)

        PropDetails = Nothing
        hshChangedProperties.Clear()
        hshChangedProperties = Nothing

    End Sub
    ''' <summary>
    ''' Gathers current values from the full table, or from the filtered view's table when
    ''' boolDisplayedOnly is set, skipping custom properties and NET_NAME. With boolAssigned only
    ''' non-empty values are kept, so a property assigned to no net gets no block at all. Without
    ''' it, every net gets a line for every property, with empty values written as "". Rows come
    ''' from the underlying table, so the view's sort and row filter do not apply; the order comes
    ''' from the sort in OutputPropertyData.
    ''' </summary>
    Private Sub OutputCurrentPropertyData(ByRef NetProperties As NetPropertyClass, _
                                         ByVal strSWPFile As Text.StringBuilder, _
                                         ByVal boolAssigned As Boolean, _
                                         ByVal boolDisplayedOnly As Boolean _
                                         )
        Dim strItem As String
        Dim PropDetails As New NetlistProperty
        Dim hshCurrentProperties As New Hashtable
        Dim PropColumn As DataColumn
        Dim PropertyRow As DataRow
        Dim PropTable As Hashtable
        Dim IterationView As DataView

        If boolDisplayedOnly Then
            IterationView = NetProperties.dvFilteredPropertiesTable
        Else
            IterationView = NetProperties.dvPropertiesTable
        End If

        For Each PropertyRow In IterationView.Table.Rows
            For Each PropColumn In IterationView.Table.Columns
                strItem = PropColumn.ToString
                If Not NetProperties.CustomProperties.Contains(strItem) Then
                    If (((PropertyRow.Item(strItem, DataRowVersion.Current) <> "") Or Not boolAssigned) And strItem <> "NET_NAME") Then
                        PropDetails.npKey = strItem
                        PropDetails.npName = CType(PropertyRow.Item("NET_NAME"), String)
                        PropDetails.npValue = CType(PropertyRow.Item(strItem, DataRowVersion.Current), String)
                        If hshCurrentProperties.Contains(PropDetails.npKey) Then
                            PropTable = CType(hshCurrentProperties.Item(PropDetails.npKey), Hashtable)
                            PropTable.Add(PropDetails.npName, PropDetails)
                            hshCurrentProperties.Item(PropDetails.npKey) = PropTable
                        Else
                            PropTable = New Hashtable
                            PropTable.Add(PropDetails.npName, PropDetails)
                            hshCurrentProperties.Add(PropDetails.npKey, PropTable)
                        End If
                    End If
                End If
            Next
        Next

        OutputPropertyData(hshCurrentProperties, strSWPFile)

        PropDetails = Nothing
        hshCurrentProperties.Clear()
        hshCurrentProperties = Nothing

    End Sub
#End Region
#End Region
#End Region
#Region "UTILITIES"
#Region "CONVERT PROPERTY FILES"
    ''' <summary>
    ''' Runs the CSV conversion as a chain of steps, each gated on boolValidFile: pick a CSV file
    ''' with its extension checked, convert it into a builder, choose an output name, and write the
    ''' file. A blank first column or a read error stops the chain before any save dialog appears.
    ''' </summary>
    Public Sub ConvertCSVtoUPD()
        Dim strNewFile As New Text.StringBuilder("", 5000)
        Dim strCSVFileName, strUPDFileName As String
        Dim FileFilter As New structFileExt
        Dim boolValidFile As Boolean = True
        Dim boolChkExtension As Boolean = True

        With FileFilter
            .FileType = structFileExt.eType.CSV
        End With

        FileBrowseOpen(strCSVFileName, FileFilter, boolValidFile, boolChkExtension)

        If boolValidFile Then
            ReadCSVAndConvert(strCSVFileName, strNewFile, boolValidFile)
        End If

        If boolValidFile Then
            With FileFilter
                .FileType = structFileExt.eType.UPD
            End With
            ' The suggested output name drops the last four characters of the CSV name, a
            ' four-character extension such as ".csv", and appends the output extension in lower
            ' case.
            strUPDFileName = CType(strCSVFileName.Substring(0, strCSVFileName.Length - 4) & FileFilter.Extension.ToLower, String)
            FileBrowseSaveAs(strUPDFileName, FileFilter, boolValidFile)
        End If

        If boolValidFile Then
            SaveAsFile(strUPDFileName, strNewFile, boolValidFile)
        End If

    End Sub
    ''' <summary>
    ''' Copies each CSV line to strNewFile as quoted fields, each followed by three spaces, and ends
    ''' each line with a newline. Unquoted fields are wrapped in quotes, fully quoted fields are
    ''' kept as they are, and a field that opens a quote without closing it is dropped. Example: the
    ''' line A,"B,C", becomes "A"   "B,C"   ""   with the final empty field kept.
    ''' </summary>
    Private Sub ReadCSVAndConvert(ByRef strCSVFileName As String, _
                                  ByRef strNewFile As Text.StringBuilder, _
                                  ByRef boolValidConvert As Boolean _
                                  )
        '******************************************************************
        'The purpose of this function is to read and convert design statistics (CSV file) to an Update properties .txt file 
        '******************************************************************
        Dim objReader As StreamReader
        Dim strLine As String = ""
        Dim strItem As String
        Dim chrQuote As Char = ControlChars.Quote
        Dim intColCount, intRowCount As Integer

        intRowCount = 0
        CursorBusy(True)

        Try
            objReader = New StreamReader(File.OpenRead(strCSVFileName))
            Do While objReader.Peek() <> -1
                strLine = objReader.ReadLine()
                intColCount = 0
                intRowCount += 1
                ' Splits on the commas outside quotes, so a quoted field keeps its commas.
                For Each strItem In Regex.Split(strLine, ",(?=(?:[^""]*""[^""]*"")*[^""]*$)")
                    intColCount += 1
                    ' A blank first column marks the conversion as failed and reports the line,
                    ' but reading goes on, so each such line gets its own message.
                    If intColCount = 1 Then
                        If strItem.Replace(" ", "") = "" Then
                            boolValidConvert = False
                            MsgBox("Error : Line Number " & (intRowCount).ToString & " has a blank entry in the first data column")
                        End If
                    End If
                    If strItem.StartsWith(chrQuote) Then
                        If strItem.EndsWith(chrQuote) Then
                            strNewFile.Append(strItem & "   ")
                        End If
                    Else
                        strNewFile.Append(chrQuote & strItem & chrQuote & "   ")
                    End If
                Next
                strNewFile.Append(Environment.NewLine)
            Loop
        Catch ex As System.Exception
            boolValidConvert = False
            MsgBox("File could not be opened or read." & Environment.NewLine & "Please verify that the filename is correct, that you have read permissions for the desired directory and that the file is not already open in another program." & Environment.NewLine & Environment.NewLine & "Exception: " & ex.Message)
        Finally
            ' The reader is Nothing here when opening the file failed, so only a reader that was
            ' created is closed.
            If objReader IsNot Nothing Then
                objReader.Close()
                objReader = Nothing
            End If
        End Try
        CursorBusy(False)
    End Sub


#End Region

    ''' <summary>
    ''' Keeps only rows whose HasErrors is set, removing the rest in place from the view's table and
    ''' returning the same view. Removal uses the same shift-aware index loop as
    ''' FiltNetsInPropDisTable. The guard uses the view's count, so when the view shows no rows the
    ''' table is left untouched even if it holds rows.
    ''' </summary>
    Public Function FiltLengthErrsInPropDisTable(ByRef dvFiltPropTable As DataView)
        Dim rwNetProps As DataRow
        Dim NumberOfTableRows, RowCount As Integer

        If dvFiltPropTable.Count > 0 Then
            RowCount = 0
            NumberOfTableRows = dvFiltPropTable.Table.Rows.Count
            While RowCount < NumberOfTableRows
                rwNetProps = dvFiltPropTable.Table.Rows.Item(RowCount)
                If Not rwNetProps.HasErrors Then
                    dvFiltPropTable.Table.Rows.Remove(rwNetProps)
                    NumberOfTableRows -= 1
                Else
                    RowCount += 1
                End If
            End While
        End If
        Return dvFiltPropTable
    End Function
#End Region
End Module
