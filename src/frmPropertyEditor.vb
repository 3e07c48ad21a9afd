Partial Public Class frmPropertyEditor

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Constants initialised by menu routine
    'at start of program and maintained in
    'INI file for subsequent re-writes.
    Dim NetProp As NetPropertyClass = frmMainMenu.np

    ''' <summary>
    ''' Setup required for initial form load
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub frmPropertyEditor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form must be shown with an Owner, or this line throws before any data is loaded.
        Me.Icon = Me.Owner.Icon
        InitNetPropData(NetProp)

        'InitNetPropData sets up the NetTable
        'from frmMainMenu with all net names
        'While frmPropertyEditor uses the
        'filtering (which is supported by a
        'Search Table).
        '
        'To support a common Search routine
        'the two lists are initialized
        'together.

        'Final initialization of some tables
        'and display functions

        '1. Accept chages to PropertiesTable
        '   and FilteredPropertiesTable to
        '   set the original data to the base
        '   data from Form 1
        If NetProp.dvFilteredPropertiesTable.Count > 0 Then
            ' This fixes the loaded values as the original row state. Without it every row would
            ' count as changed, and the "With Changed Properties" view and the ModifiedOnly save
            ' could not tell user edits apart.
            NetProp.dvFilteredPropertiesTable.Table.AcceptChanges()
            NetProp.dvPropertiesTable.Table.AcceptChanges()
        End If
        '2. Prohibit adding new rows directly to table
        NetProp.dvFilteredPropertiesTable.AllowNew = False
        '3. Make sure the display is up to date.
        UpdatePropertyDisplay(NetProp)

    End Sub

    Private Sub InitNetPropData(ByRef np As NetPropertyClass)
        Dim s As String

        'Fill in the list boxes with data
        listNets.Items.Clear()
        For Each s In np.NonSelectedNetTable
            listNets.Items.Add(s)
        Next
        listSelectedNets.Items.Clear()
        For Each s In np.SelectedNetTable
            listSelectedNets.Items.Add(s)
        Next
        listProperties.Items.Clear()
        For Each s In np.NonSelectedPropertyTable
            listProperties.Items.Add(s)
        Next
        listSelectedProperties.Items.Clear()
        For Each s In np.SelectedPropertyTable
            listSelectedProperties.Items.Add(s)
        Next

        'Now attach to display grid and format the table
        'by making sure all columns can be read
        '(i.e. int of width > 0)
        dgDisplay.DataSource = np.dvFilteredPropertiesTable
        FormatDataGridDisplay(dgDisplay)

        ' The codes 0 to 3 must match those written in frmPropertyEditor_Closing. Any other stored
        ' value falls back to All.
        Select Case np.UserDisplayNets
            Case 1
                radbtnNetsWithProps.Checked = True
            Case 2
                radbtnChangedProperties.Checked = True
            Case 3
                radbtnUserNets.Checked = True
            Case Else
                radbtnAllNets.Checked = True
        End Select

        ' The codes 0 to 2 must match those written in frmPropertyEditor_Closing. Any other stored
        ' value falls back to Available.
        Select Case np.UserDisplayProperties
            Case 1
                radbtnDesignProperties.Checked = True
            Case 2
                radbtnUserProperties.Checked = True
            Case Else
                radbtnAvailProperties.Checked = True
        End Select

        RefreshPropDisplayMode(np.PropEditorMode)

    End Sub

    ''' <summary>
    ''' In report mode the "With Changed Properties" button is relabelled "With Errors".
    ''' UpdatePropertyDisplay checks PropEditorMode to decide which filter that button applies.
    ''' </summary>
    Public Sub RefreshPropDisplayMode(ByVal boolPropertyEditorMode As Boolean)
        'Enable Property Editor functionality if the form has been launched
        'or if the user has run Find XNets, otherwise disable it.
        If boolPropertyEditorMode Then
            grpBoxSaveProps.Enabled = True
            grpBoxSaveProps.Visible = True
            btnAddNewProp.Enabled = True
            btnAddNewProp.Visible = True
            chkboxHighlightChanges.Enabled = True
            chkboxHighlightChanges.Visible = True
            btnReadAllegroRpt.Visible = False
            btnReadAllegroRpt.Enabled = False
            btnFindXNets.Visible = True
            btnFindXNets.Enabled = True
            radbtnChangedProperties.Text = "With Changed Properties"
            Me.Text = "Welnelio Solutions Netlist Organiser - Property Editor"
            dgDisplay.ReadOnly = False
        Else
            grpBoxSaveProps.Enabled = False
            grpBoxSaveProps.Visible = False
            btnAddNewProp.Enabled = False
            btnAddNewProp.Visible = False
            chkboxHighlightChanges.Enabled = False
            chkboxHighlightChanges.Visible = False
            btnReadAllegroRpt.Visible = True
            btnReadAllegroRpt.Enabled = True
            btnFindXNets.Visible = False
            btnFindXNets.Enabled = False
            radbtnChangedProperties.Text = "With Errors"
            Me.Text = "Welnelio Solutions Netlist Organiser - Report Explorer"
            dgDisplay.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Update display mode options
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Used at close to store updates in the INI file.
    ''' Preferences will be maintained between sessions.
    ''' </remarks>
    Private Sub frmPropertyEditor_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' These codes are read back by InitNetPropData the next time the form opens, so both
        ' places must change together.
        If radbtnNetsWithProps.Checked Then
            NetProp.UserDisplayNets = 1
        ElseIf radbtnChangedProperties.Checked Then
            NetProp.UserDisplayNets = 2
        ElseIf radbtnUserNets.Checked Then
            NetProp.UserDisplayNets = 3
        Else
            NetProp.UserDisplayNets = 0
        End If

        If radbtnDesignProperties.Checked Then
            NetProp.UserDisplayProperties = 1
        ElseIf radbtnUserProperties.Checked Then
            NetProp.UserDisplayProperties = 2
        Else
            NetProp.UserDisplayProperties = 0
        End If

    End Sub

    Private Sub FormatDataGridDisplay(ByRef dgDisplay As DataGrid)
        'Make sure all columns can be read
        '(i.e. int of width > 0)
        '
        'Will have to set the TableStyle in code, will
        'also allow the possibility of setting colors
        'and other display atributes

        dgDisplay.CaptionText = "Netlist Property Table"

        ' DataSource is used late-bound and must be a DataView with Count and Table. When the view
        ' is empty the existing table styles are left in place.
        If dgDisplay.DataSource.Count > 0 Then

            Dim c As DataColumn
            Dim TabSty As New DataGridTableStyle
            dgDisplay.TableStyles.Clear()
            With TabSty
                ' The style applies only when MappingName equals the bound table's name.
                .MappingName = dgDisplay.DataSource.Table.TableName
            End With
            Dim g As Graphics = CreateGraphics()
            Dim hdrFont As Font = dgDisplay.HeaderFont
            For Each c In dgDisplay.DataSource.Table.Columns
                Dim ColSty As New DataGridTextBoxColumn
                With ColSty
                    .MappingName = c.ColumnName
                    .HeaderText = c.ColumnName
                    If c.ColumnName <> "NET_NAME" Then
                        ' The column width is the header text width plus 10 pixels. For example, a
                        ' header measuring 58 pixels gives a 68 pixel column.
                        .Width = CInt(g.MeasureString(c.ColumnName, hdrFont).Width) + 10
                    Else
                        'Make sure the net name
                        'columns are wide
                        .Width = CInt(g.MeasureString("12345678901234567", hdrFont).Width)
                    End If
                End With
                ' The grid keeps using the styles, so they are not disposed here.
                TabSty.GridColumnStyles.Add(ColSty)
            Next
            dgDisplay.TableStyles.Add(TabSty)
            g.Dispose()
        End If
    End Sub

    Private Sub FilterNetData(ByRef arrNetlist As ArrayList, ByRef NetSearchTable As ArrayList, _
            ByRef SelectedTable As ArrayList)
        Dim s As String

        ' NetSearchTable is always passed NonSelectedNetTable, so this clears and rebuilds the
        ' available net list.
        NetSearchTable.Clear()

        'SearchForNet creates a list of matching
        'nets from the NetTable (NetSearchTable)
        'but excludes those also in the Selected 
        'net list (SelectedTable).
        'Only this NetSearchTable list is sorted.
        NetProperties.SearchForNet(txtFilter.Text, arrNetlist, NetSearchTable, SelectedTable)

        ' Sorting happens before listNets is filled, so list indices still match
        ' NonSelectedNetTable.
        NetSearchTable.Sort()
        listNets.Items.Clear()

        'Fill the top list box in the Property
        'Editor with the NetSearchTable based entries.
        For Each s In NetSearchTable
            listNets.Items.Add(s)
        Next

    End Sub

    Private Sub frmPropertyEditor_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Dim s As Size = Me.Size
        ' The grid fills the form minus its offset and a margin. For example, a form 680 pixels
        ' wide with the grid at X 16 gives a grid 680 - 16 - 24 = 640 pixels wide.
        s.Width = Me.Size.Width() - dgDisplay.Location.X() - 24
        s.Height = Me.Size.Height() - dgDisplay.Location.Y() - 40
        dgDisplay.Size = s
    End Sub

    Private Sub txtFilter_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Validated
        ' Focus leaves the box before a Filter click is handled, so the filter normally runs on
        ' the upper-case text.
        txtFilter.Text = txtFilter.Text.ToUpper()
    End Sub

    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        FilterNetData(NetProp.NetTable, NetProp.NonSelectedNetTable, NetProp.SelectedNetTable)
    End Sub

    Private Sub btnSaveOrigProps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveOrigProps.Click


        If NetProp.dvPropertiesTable.Count > 0 Then
            'Save original property assignments to file
            'If this is the first time through then ModifiedOnly should
            'be equivalent to OriginalAssigned.

            'Update Master Table so the effect of the
            'Add New Property routine can be saved.
            NetProp.UpdateMasterTable()
            ' UpdateMasterTable runs first so grid edits and added properties are in the master
            ' table before it is written.
            NetProperties.SavePropFileForOrcad(NetProp, enSavePropType.OriginalAssigned)

        Else
            MsgBox("No Data available")
        End If
    End Sub

    Private Sub btnSaveChangedProps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveChangedProps.Click
        If NetProp.dvPropertiesTable.Count > 0 Then
            'Save Property information to file

            'Update Master Table so the effect of the
            'Add New Property and changed property routines
            'can be saved.
            NetProp.UpdateMasterTable()
            'This is the default setting which provides a
            'file for OrCAD update
            NetProperties.SavePropFileForOrcad(NetProp, enSavePropType.ModifiedOnly)
        Else
            MsgBox("No Data available")
        End If
    End Sub

    Private Sub btnSaveAllProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAllProperties.Click
        If NetProp.dvPropertiesTable.Count > 0 Then
            'Save Property information to file

            'Update Master Table so the effect of the
            'Add New Property and changed property routines
            'can be saved.
            NetProp.UpdateMasterTable()
            NetProperties.SavePropFileForOrcad(NetProp, enSavePropType.CurrentAll)
        Else
            MsgBox("No Data available")
        End If
    End Sub

    Private Sub btnSaveAssignedProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveAssignedProperties.Click
        If NetProp.dvPropertiesTable.Count > 0 Then
            'Save Property information to file

            'Update Master Table so the effect of the
            'Add New Property and changed property routines
            'can be saved.
            NetProp.UpdateMasterTable()
            NetProperties.SavePropFileForOrcad(NetProp, enSavePropType.CurrentAssigned)
        Else

            MsgBox("No Data available")
        End If
    End Sub

    Private Sub btnSaveDisplayedNetsAllProps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveDisplayedNetsAllProps.Click
        If NetProp.dvPropertiesTable.Count > 0 Then
            'Save Property information to file

            'Update Master Table so the effect of the
            'Add New Property and changed property routines
            'can be saved.
            NetProp.UpdateMasterTable()
            NetProperties.SavePropFileForOrcad(NetProp, enSavePropType.DisplayedNets)
        Else

            MsgBox("No Data available")
        End If
    End Sub

    Private Sub btnSaveDisplayedAssignedProps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveDisplayedAssignedProps.Click
        If NetProp.dvPropertiesTable.Count > 0 Then
            'Save Property information to file

            'Update Master Table so the effect of the
            'Add New Property and changed property routines
            'can be saved.
            NetProp.UpdateMasterTable()
            NetProperties.SavePropFileForOrcad(NetProp, enSavePropType.DisplayedAssignedProps)
        Else

            MsgBox("No Data available")
        End If
    End Sub

    Private Sub btnUpdatePropertyDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdatePropertyDisplay.Click
        UpdatePropertyDisplay(NetProp)
    End Sub

    Private Sub UpdatePropertyDisplay(ByRef NP As NetPropertyClass)
        'Menu routine to update option selected by the user.
        'If any changes have been made to the datatable being input
        'then repackage the DataView so that the selected properties 
        'and highlight setting properties are incldued.

        'Put data into an appropriate table from which
        'the DataView can be updated.

        'First ensure nothing is displayed
        dgDisplay.DataSource = Nothing

        If NP.dvPropertiesTable.Count > 0 Then

            'Update Master table from dgDisplay to preserve multi-step changes 
            'Note that for multi-step changes and changed properties the only way 
            'to reset original values is to re-open the program.
            NP.UpdateMasterTable()

            'Need a zero count FilterPropertiesTable
            'before a new View can be assigned to it
            If NP.dvFilteredPropertiesTable.Count > 0 Then
                NP.dvFilteredPropertiesTable.Table.Clear()
            End If

            'Next create the FilteredPropertiesTable based on the
            'teniative design and DisplayOptions set by the user.

            If radbtnUserProperties.Checked Then
                ' Properties still in the available list are passed as the exclusion list, leaving
                ' only the user-selected property columns.
                NP.dvFilteredPropertiesTable.Table = _
                    NetProperties.CreateFiltPropDisTable(NP.dvPropertiesTable, _
                        NP.NonSelectedPropertyTable)

            ElseIf radbtnAvailProperties.Checked Or radbtnDesignProperties.Checked Then
                ' An empty exclusion list keeps every property column.
                NP.dvFilteredPropertiesTable.Table = _
                    NetProperties.CreateFiltPropDisTable(NP.dvPropertiesTable, New ArrayList)
            End If

            ' The net filters run after the property columns are chosen and work on the view built
            ' above.
            If radbtnAllNets.Checked Then
                'No change required to FilteredTable
            ElseIf radbtnNetsWithProps.Checked Then
                NP.dvFilteredPropertiesTable = _
                    NetProperties.FiltNetsInPropDisTable(NP.dvFilteredPropertiesTable, _
                         NP.NetTable, NP.CustomProperties, True)
            ElseIf radbtnChangedProperties.Checked Then
                If NP.PropEditorMode Then
                    'This automatically restricts the display
                    'to Modified Properties
                    NP.dvFilteredPropertiesTable.RowStateFilter = DataViewRowState.ModifiedCurrent
                Else
                    'Display the Net Length errors
                    NP.dvFilteredPropertiesTable = NetProperties.FiltLengthErrsInPropDisTable( _
                        NP.dvFilteredPropertiesTable)
                End If
            ElseIf radbtnUserNets.Checked Then
                NP.dvFilteredPropertiesTable = _
                    NetProperties.FiltNetsInPropDisTable(NP.dvFilteredPropertiesTable, _
                         NP.SelectedNetTable, NP.CustomProperties, False)
            End If

            'Lastly remove any properties not assigned to
            'a net if On Design was checked.

            If radbtnDesignProperties.Checked Then
                ' With the changed-rows view, true is passed so properties are not removed unless
                ' they have been mapped to a net.
                If radbtnChangedProperties.Checked Then
                    'Avoid accidental removal of changed properties
                    'unless they have been mapped to a net.
                    NP.RemoveUnusedProperties(True)
                Else
                    NP.RemoveUnusedProperties(False)
                End If
            End If

            'Done creating and updating the view table
            NP.dvFilteredPropertiesTable.Sort = "NET_NAME"

            If chkboxHighlightChanges.Checked Then
                NP.MarkChangedProperties()
            End If

        End If
        'Never allow new rows to be adding to the datatable
        'behind the view
        NP.dvFilteredPropertiesTable.AllowNew = False

        'Assign new view
        dgDisplay.DataSource = NP.dvFilteredPropertiesTable
        FormatDataGridDisplay(dgDisplay)
    End Sub

    Private Sub listNets_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listNets.DoubleClick
        'Move item from non selected to selected table and listbox
        MoveSelNetDown(NetProp)
    End Sub

    Private Sub btnSelNetDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelNetDown.Click
        MoveSelNetDown(NetProp)
    End Sub

    Private Sub listSelectedNets_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listSelectedNets.DoubleClick
        'Move item from selected to non selected table and listbox
        MoveSelNetUp(NetProp)
    End Sub

    Private Sub btnSelNetUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelNetUp.Click
        MoveSelNetUp(NetProp)
    End Sub

    Private Sub listProperties_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listProperties.DoubleClick
        'Move item from non selected to selected table and listbox
        MoveSelPropDown(NetProp)
    End Sub

    Private Sub btnSelPropDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelPropDown.Click
        MoveSelPropDown(NetProp)
    End Sub

    Private Sub listSelectedProperties_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listSelectedProperties.DoubleClick
        'Move item from selected to non selected table and listbox
        MoveSelPropUp(NetProp)
    End Sub

    Private Sub btnSelPropUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelPropUp.Click
        MoveSelPropUp(NetProp)
    End Sub

    Private Sub btnAddNet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddNet.Click
        AddNetsToNetTable(NetProp)
    End Sub

    Private Sub btnAddNewProp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddNewProp.Click

        AddNewPropToDataBase(NetProp)

    End Sub

    Private Sub MoveSelNetDown(ByRef np As NetPropertyClass)
        Dim i As Integer
        Dim s As String
        Dim AL As New ArrayList

        'Load items from non selected net table to array list.
        For Each i In listNets.SelectedIndices
            If i >= 0 Then
                ' The selected index is used directly on NonSelectedNetTable, so listNets must
                ' always hold that table's items in the same order. Every refill of listNets
                ' copies the table in order to keep this true.
                AL.Add(np.NonSelectedNetTable(i))
            End If
        Next

        'Transfer data from the AL to the Selected Net Table
        'removing the original from the Non selected net table.
        For Each s In AL
            np.SelectedNetTable.Add(s)
            ' ArrayList.Remove drops only the first matching entry, so a net name listed twice
            ' leaves a copy behind.
            np.NonSelectedNetTable.Remove(s)
            listNets.Items.Remove(s)
        Next

        'Update selected net listbox and sort if appropriate
        np.SelectedNetTable.Sort()
        listSelectedNets.Items.Clear()
        For Each s In np.SelectedNetTable
            listSelectedNets.Items.Add(s)
        Next

        'Clean up
        AL.Clear()
        AL = Nothing
    End Sub

    Private Sub MoveSelNetUp(ByRef np As NetPropertyClass)
        Dim i As Integer
        Dim s As String
        Dim AL As New ArrayList

        For Each i In listSelectedNets.SelectedIndices
            If i >= 0 Then
                AL.Add(np.SelectedNetTable(i))
            End If
        Next

        For Each s In AL
            np.NonSelectedNetTable.Add(s)
            np.SelectedNetTable.Remove(s)
            listSelectedNets.Items.Remove(s)
        Next

        ' FilterNetData rebuilds NonSelectedNetTable from NetTable using the current filter text.
        ' A net moved back up that does not match the filter is therefore not shown in listNets,
        ' although it is no longer selected.
        FilterNetData(np.NetTable, np.NonSelectedNetTable, np.SelectedNetTable)
        'Reassign the revised lists
        listNets.Items.Clear()
        For Each s In np.NonSelectedNetTable
            listNets.Items.Add(s)
        Next

        'Clean up
        AL.Clear()
        AL = Nothing
    End Sub

    Private Sub MoveSelPropDown(ByRef np As NetPropertyClass)
        Dim i As Integer
        Dim s As String
        Dim AL As New ArrayList

        For Each i In listProperties.SelectedIndices
            If i >= 0 Then
                AL.Add(np.NonSelectedPropertyTable(i))
            End If
        Next

        For Each s In AL
            np.SelectedPropertyTable.Add(s)
            ' As with nets, listProperties indices must match NonSelectedPropertyTable order for
            ' the lookup above.
            np.NonSelectedPropertyTable.Remove(s)
            listProperties.Items.Remove(s)
        Next
        'Update selected property listbox and sort
        np.SelectedPropertyTable.Sort()
        listSelectedProperties.Items.Clear()
        For Each s In np.SelectedPropertyTable
            listSelectedProperties.Items.Add(s)
        Next

        'Clean up
        AL.Clear()
        AL = Nothing

    End Sub

    Private Sub MoveSelPropUp(ByRef np As NetPropertyClass)
        Dim i As Integer
        Dim s As String
        Dim AL As New ArrayList

        For Each i In listSelectedProperties.SelectedIndices
            If i >= 0 Then
                AL.Add(np.SelectedPropertyTable(i))
            End If
        Next

        For Each s In AL
            np.NonSelectedPropertyTable.Add(s)
            ' Removal is by value, so only the first copy of a duplicated property name is taken
            ' out.
            np.SelectedPropertyTable.Remove(s)
            listSelectedProperties.Items.Remove(s)
        Next

        'Update available property listbox and sort
        np.NonSelectedPropertyTable.Sort()
        listProperties.Items.Clear()
        For Each s In np.NonSelectedPropertyTable
            listProperties.Items.Add(s)
        Next

        'Clean up
        AL.Clear()
        AL = Nothing

    End Sub

    Private Sub AddNetsToNetTable(ByRef np As NetPropertyClass)
        Dim s As String
        Dim r As DataRow

        ' Only rows of the table behind the filtered view are read. Nets hidden by the view's
        ' row-state filter are still added.
        If np.dvFilteredPropertiesTable.Count > 0 Then
            'Update Selected Net table with the contents of the 
            'FilteredPropertiesTable by finding all the nets on that
            'table and adding them to the SelectedNetTable.

            'This list can then be updated from the 
            'Current Selected Data on dgDisplay

            For Each r In np.dvFilteredPropertiesTable.Table.Rows
                ' Every row must have a NET_NAME value that converts to a string.
                s = r.Item("NET_NAME")
                If Not (np.SelectedNetTable.Contains(s)) Then
                    np.SelectedNetTable.Add(s)
                    np.NonSelectedNetTable.Remove(s)
                End If
            Next
            np.NonSelectedNetTable.Sort()
            ' Sorting keeps the selected list in the same order as its list box after the refill
            ' below.
            np.SelectedNetTable.Sort()

            'This ensures that the list that will
            'be displayed when BtnFilter pressed
            'will be up to date

            'Update the net selection listboxes
            FilterNetData(np.NetTable, np.NonSelectedNetTable, np.SelectedNetTable)

            listNets.Items.Clear()
            For Each s In np.NonSelectedNetTable
                listNets.Items.Add(s)
            Next

            listSelectedNets.Items.Clear()
            For Each s In np.SelectedNetTable
                listSelectedNets.Items.Add(s)
            Next

        End If
    End Sub

    Private Sub AddNewPropToDataBase(ByRef np As NetPropertyClass)
        Dim r As DataRow
        Dim s As String = ""
        Dim MsgResult As MsgBoxResult

        If np.dvPropertiesTable.Count > 0 Then

            'Update the Master Table with any changes made by the user
            'Note that The NetProp.UpdateMasterTable could alternatively
            'be executed after the new Property is added but then this
            'whole new property would show as changed and need to be
            'created rather than just updated. Updating the table first
            'means that only appropriate changes to cells would be noted
            'as updates requiring the property to be added.
            np.UpdateMasterTable()

            '1. Prompt user to input name of new property and get from
            '   dialogue box.
            s = InputBox("Please enter the name of the new Property to be inserted").ToUpper

            '2. Check if property already exists
            If np.PropertyTable.Contains(s) Then
                MsgBox("Property " + s + " is already in the database")
                s = ""
            End If
            '3. Only inherently unique names will be kept
            '   Because addition of new property will prevent the
            '   setup of the procedure comparing new to original
            '   two options are available. Use caution
            If s <> "" Then
                MsgResult = MsgBox("Please confirm that " + s + " is to be inserted as a new property." + _
                    "You will no longer be able to track changed properties or save just changed properties" + _
                    " on changes that have already been made. If this is a problem select NO", MsgBoxStyle.YesNo)

                If MsgResult = MsgBoxResult.No Then
                    s = ""
                End If
            End If

            If s <> "" Then
                'Add the new property to the Property Table, PropertyTable
                'and create a new column in the Properties Data Table
                np.PropertyTable.Add(s)
                np.NonSelectedPropertyTable.Add(s)
                np.dvPropertiesTable.Table.Columns.Add(s, GetType(System.String))
                ' The new column is added to both tables, so the filtered table does not need
                ' rebuilding from the master.
                np.dvFilteredPropertiesTable.Table.Columns.Add(s, GetType(System.String))

                '4. Add a blank cell for this new value for every net in the table
                '   Since PropTableFiltered is a subset of the data in  PropTable
                '   then the new column can be added to both tables to save a
                '   second call to the update routine.
                '
                For Each r In np.dvPropertiesTable.Table.Rows
                    ' AcceptChanges makes the empty value the row's original, so adding the column
                    ' alone does not mark every row as modified. It also commits any other pending
                    ' edit in that row, which is why the user is warned that earlier changes can
                    ' no longer be tracked or saved as changed.
                    r.Item(s) = ""
                    'Update the original to prevent the new property
                    'It will have to be added directly on Orcad
                    r.AcceptChanges()
                Next

                ' The same AcceptChanges rule applies to the filtered rows, keeping both tables'
                ' change states in step.
                For Each r In np.dvFilteredPropertiesTable.Table.Rows
                    r.Item(s) = ""
                    'Update the original to prevent the new property
                    'It will have to be added directly on Orcad
                    r.AcceptChanges()
                Next


                'Add the new Property to the PropertyListBox
                np.NonSelectedPropertyTable.Sort()
                listProperties.Items.Clear()
                ' Reusing s as the loop variable is harmless because the property name is not
                ' needed after this point.
                For Each s In np.NonSelectedPropertyTable
                    listProperties.Items.Add(s)
                Next
            End If
        Else
            MsgBox("No Data available")
        End If


    End Sub

    Private Sub btnFindXNets_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindXNets.Click
        XNET.FindXNets(frmMainMenu.NetlistHash.NetListHashTable, _
                        NetProp, _
                        frmMainMenu.NetlistData)

        'Refresh the available properties list in case any
        'were added.
        listProperties.Items.Clear()
        ' FindXNets can add properties, so the available list is refilled from the table in order.
        For Each s As String In NetProp.NonSelectedPropertyTable
            listProperties.Items.Add(s)
        Next

        'Refresh the form based on the current settings.
        UpdatePropertyDisplay(NetProp)

    End Sub

    Private Sub btnReadAllegroRpt_Click(sender As Object, e As EventArgs) Handles btnReadAllegroRpt.Click
        NetLengthExplorer.ReadAllegroReport(NetProp)

        Me.Refresh()
        ' The report can replace the net and property tables, so the list boxes and grid binding
        ' are rebuilt before the display filters run.
        InitNetPropData(NetProp)
        UpdatePropertyDisplay(NetProp)


    End Sub
End Class
