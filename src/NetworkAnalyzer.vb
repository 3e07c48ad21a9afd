Option Explicit

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb
Imports System.ComponentModel


Public Structure NetlistItem
	Public NetName As String
	Public NetNameLetters As String
	Public NetNameNum As Long
	Public NetSixDigits As String

	Public PinName As String
	Public CompLetters As String
	Public CompNum As Integer
	Public CompPinLetter As String
	Public CompPinNum As Integer

	Public DisplayField As Boolean
	Public IsNoConnect As Boolean

	Public Overrides Function ToString() As String
		Return NetName
	End Function
	ReadOnly Property net() As String
		Get
			Return NetName
		End Get
	End Property
	ReadOnly Property pin() As String
		Get
			Return PinName
		End Get
	End Property
	ReadOnly Property RefDes() As String
		Get
			' Example: CompLetters "U" and CompNum 12 give "U12". PinNumber works the same
			' way, so "A" and 3 give "A3".
			Return CompLetters & CompNum
		End Get
	End Property
	ReadOnly Property PinNumber() As String
		Get
			Return CompPinLetter & CompPinNum
		End Get
	End Property
End Structure

Public Structure NetlistReference
	Private _NetName As String
	Private _NoOfPins As Integer
	Private _FirstIndex As Integer
	Private _LastIndex As Integer
	Private _NoOfVias As Integer
	Private _NetEtchLength As Integer
	Private _NetManhattanLength As Integer
	Private _NetPercentManhattan As Integer

	Property NetName() As String
		Get
			Return _NetName
		End Get
		Set(ByVal Value As String)
			_NetName = Value
		End Set
	End Property
	Property NoOfPins() As Integer
		Get
			Return _NoOfPins
		End Get
		Set(ByVal Value As Integer)
			_NoOfPins = Value
		End Set
	End Property
	''' <summary>
	''' FirstIndex and LastIndex are inclusive positions in the sorted pin list, so NoOfPins =
	''' LastIndex - FirstIndex + 1.
	''' </summary>
	Property FirstIndex() As Integer
		Get
			Return _FirstIndex
		End Get
		Set(ByVal Value As Integer)
			_FirstIndex = Value
		End Set
	End Property
	Property LastIndex() As Integer
		Get
			Return _LastIndex
		End Get
		Set(ByVal Value As Integer)
			_LastIndex = Value
		End Set
	End Property
	Property NoOfVias() As Integer
		Get
			Return _NoOfVias
		End Get
		Set(ByVal Value As Integer)
			_NoOfVias = Value
		End Set
	End Property
	Property NetEtchLength() As Integer
		Get
			Return _NetEtchLength
		End Get
		Set(ByVal Value As Integer)
			_NetEtchLength = Value
		End Set
	End Property
	Property NetManhattanLength() As Integer
		Get
			Return _NetManhattanLength
		End Get
		Set(ByVal Value As Integer)
			_NetManhattanLength = Value
		End Set
	End Property
	Property NetPercentManhattan() As Integer
		Get
			Return _NetPercentManhattan
		End Get
		Set(ByVal Value As Integer)
			_NetPercentManhattan = Value
		End Set
	End Property
End Structure

Public Class NetlistHashTableClass
	REM Uniquely Defines a Net based on Net Name
	Private _NetlistHashTable As New Hashtable

	ReadOnly Property NetListHashTable() As Hashtable
		Get
			Return _NetlistHashTable
		End Get
	End Property
	''' <summary>
	''' Only CreateTable adds entries, each keyed by its NetName.
	''' </summary>
	Private Sub Add(ByVal newNetlistRef As NetlistReference)
		Dim newNetName As String = newNetlistRef.NetName
		NetListHashTable.Add(newNetName, newNetlistRef)
	End Sub
	Private Sub Remove(ByVal removeNetlistRef As NetlistReference)
		Dim removeNetName As String = removeNetlistRef.NetName
		NetListHashTable.Remove(removeNetName)
	End Sub
	Public Sub Clear()
		Dim keysList As ArrayList = New ArrayList
		Dim strId As String
		Dim ent As DictionaryEntry
		Dim NetEnum As IDictionaryEnumerator = _NetlistHashTable.GetEnumerator

		'Place all enumerators into array list to remove concurrency related exceptions.
		While NetEnum.MoveNext
			ent = CType(NetEnum.Current, DictionaryEntry)
			keysList.Add(ent.Key)
		End While

		'Delete all entries in Hash table
		For Each strId In keysList
			NetListHashTable.Remove(strId)
		Next

		keysList.Clear()
		keysList = Nothing
	End Sub
	Public Sub CalcPercentManHattan()
		Dim ent As DictionaryEntry
		Dim refNetlist As NetlistReference
		Dim currNetManhattanLength As Integer
		Dim currNetEtchLength As Integer

		REM  Create array list to store enumerators (netnames)
		Dim keysList As ArrayList = New ArrayList
		Dim strId As String

		REM  Place all enumerators into array list to remove concurrency related exceptions.
		Dim NetEnum As IDictionaryEnumerator = _NetlistHashTable.GetEnumerator
		' The keys are copied first because assigning Item while the Hashtable is being
		' enumerated invalidates the enumerator.
		While NetEnum.MoveNext
			ent = CType(NetEnum.Current, DictionaryEntry)
			keysList.Add(ent.Key)
		End While
		REM  Iterate through array list, retrieve item from array and use as key for net hash table
		For Each strId In keysList
			refNetlist = CType(_NetlistHashTable.Item(strId), NetlistReference)
			currNetEtchLength = refNetlist.NetEtchLength
			currNetManhattanLength = refNetlist.NetManhattanLength
			' A zero or negative Manhattan length gives 0 instead of dividing.
			If currNetManhattanLength > 0 Then
				' Example: etch 1500 and Manhattan 1000 give 150. "/" divides as Double and
				' CInt rounds to even, so 12.5 becomes 12. 100 * etch is Integer arithmetic,
				' so an etch length above 21,474,836 throws OverflowException.
				refNetlist.NetPercentManhattan = CInt(100 * currNetEtchLength / currNetManhattanLength)
			Else
				refNetlist.NetPercentManhattan = 0
			End If
			' NetlistReference is a structure, so refNetlist is a copy of the boxed value.
			' Without writing it back under the same key, the stored net keeps its old
			' percentage.
			_NetlistHashTable.Item(strId) = refNetlist           'Update the Percent Manhattan
		Next
		keysList.Clear()
		keysList = Nothing
	End Sub
	''' <summary>
	''' Returns Nothing for an unknown net. Otherwise it returns a boxed NetlistReference, and
	''' changes to an unboxed copy do not reach the table.
	''' </summary>
	Default ReadOnly Property Item(ByVal NetName As String) As Object
		Get
			Return NetListHashTable(NetName)
		End Get
	End Property
	''' <summary>
	''' Builds one NetlistReference per distinct net name. Etch length and via count start at 0,
	''' the Manhattan length is not set here and stays 0, and the percentage is filled in by
	''' CalcPercentManHattan.
	''' </summary>
	Public Sub CreateTable(ByVal NetlistDataTable As ArrayList)
		Dim itmCount As Integer
		Dim netFirstIndex As Integer = 0
		Dim strCurrNetName As String = ""
		Dim strPrevNetName As String = ""
		Dim currNetItem As New NetlistItem
		Dim netItem As New NetlistReference
		Dim i As Integer

		' Sorting reorders the caller's list in place, and FirstIndex and LastIndex index that
		' sorted list. Grouping works only because the comparer puts equal NetName values next
		' to each other.
		NetlistDataTable.Sort(New DataComparer(DataCompareType.NetName))

		itmCount = NetlistDataTable.Count
		' An empty list adds no nets.
		If itmCount > 0 Then
			currNetItem = DirectCast(NetlistDataTable(0), NetlistItem)
			strPrevNetName = currNetItem.NetName
			itmCount = itmCount - 1

			REM  Calculate NoOfNets and create the array of structures
			For i = 1 To itmCount
				strCurrNetName = strPrevNetName
				currNetItem = DirectCast(NetlistDataTable(i), NetlistItem)
				strPrevNetName = currNetItem.NetName

				' A net ends at i - 1 when the name changes. Example: names A, A, B give net A
				' with FirstIndex 0, LastIndex 1 and NoOfPins 2.
				If strPrevNetName <> strCurrNetName Then
					netItem.NetName = strCurrNetName
					netItem.NoOfPins = i - netFirstIndex
					netItem.FirstIndex = netFirstIndex
					netItem.LastIndex = i - 1
					netItem.NetEtchLength = 0
					netItem.NoOfVias = 0
					' Hashtable.Add throws on a name already present, so calling CreateTable
					' again without Clear fails on the first repeated net.
					Add(netItem)

					netFirstIndex = i
				End If
			Next

			REM We need to add the last Net because no other netname after it will trigger the above process
			netItem.NetName = strPrevNetName
			' After the loop, i equals Count; a one-item list leaves i at 1. So the last net
			' ends at Count - 1, and in the example B gets FirstIndex 2, LastIndex 2 and
			' NoOfPins 1.
			netItem.NoOfPins = i - netFirstIndex
			netItem.FirstIndex = netFirstIndex
			netItem.LastIndex = i - 1
			netItem.NetEtchLength = 0
			netItem.NoOfVias = 0
			Add(netItem)
		End If

		currNetItem = Nothing
		netItem = Nothing
	End Sub
End Class

Public Structure NetPropertyID
	Enum enType
		NetName
		EtchLength
		ManHattanLength
		PercentManHattan
		ViaCount
		DiffPair
		DiffPairTol
		DiffPairSkew
		TotalEtchLength
		Voltage
		XNetName
		XNetDiffPair
		XNetEtchLength
		DiffPairSegmSkew
	End Enum

	Private _CustomPropID As enType
	Property ID() As enType
		Get
			Return _CustomPropID
		End Get
		Set(ByVal Value As enType)
			_CustomPropID = Value
		End Set
	End Property

	Public Overrides Function ToString() As String
		' The enum value is used as the index, so this array must follow enType declaration
		' order, and a new enType member needs its name at the same position. "NET_NAME" is
		' also the key column NetPropertyClass looks for.
		Dim CustomProperties As String() = { _
																			"NET_NAME", _
																			"_NET_ETCH_LENGTH", _
																			"_NET_MANHATTAN_LENGTH", _
																			"_NET_PERCENT_MANHATTEN", _
																			"_NET_VIA_COUNT", _
																			"DIFFERENTIAL_PAIR", _
																			"DIFFP_PHASE_TOL", _
																			"_DIFFP_SKEW", _
																			"TOTAL_ETCH_LENGTH", _
																			"VOLTAGE", _
																			"_XNET_NAME", _
																			"_XNET_DIFFP_NAME", _
																			"_XNET_ETCH_LENGTH", _
																			"_DIFFP_SEGM_SKEW" _
																			}
		Return CustomProperties(_CustomPropID)
	End Function
	''' <summary>
	''' Reading any of these properties also sets ID to that member, so a later ToString or ID
	''' read returns it.
	''' </summary>
	ReadOnly Property NetName() As String
		Get
			Me._CustomPropID = enType.NetName
			Return ToString()
		End Get
	End Property
	ReadOnly Property XNetName() As String
		Get
			Me._CustomPropID = enType.XNetName
			Return ToString()
		End Get
	End Property
	ReadOnly Property EtchLength() As String
		Get
			Me._CustomPropID = enType.EtchLength
			Return ToString()
		End Get
	End Property
	ReadOnly Property XNetEtchLength() As String
		Get
			Me._CustomPropID = enType.XNetEtchLength
			Return ToString()
		End Get
	End Property
	ReadOnly Property ManHattanLength() As String
		Get
			Me._CustomPropID = enType.ManHattanLength
			Return ToString()
		End Get
	End Property
	ReadOnly Property PercentManHattan() As String
		Get
			Me._CustomPropID = enType.PercentManHattan
			Return ToString()
		End Get
	End Property
	ReadOnly Property ViaCount() As String
		Get
			Me._CustomPropID = enType.ViaCount
			Return ToString()
		End Get
	End Property

	ReadOnly Property XNetDiffPair() As String
		Get
			Me._CustomPropID = enType.XNetDiffPair
			Return ToString()
		End Get
	End Property
	ReadOnly Property DiffPair() As String
		Get
			Me._CustomPropID = enType.DiffPair
			Return ToString()
		End Get
	End Property
	ReadOnly Property DiffPairTol() As String
		Get
			Me._CustomPropID = enType.DiffPairTol
			Return ToString()
		End Get
	End Property
	ReadOnly Property DiffPairSkew() As String
		Get
			Me._CustomPropID = enType.DiffPairSkew
			Return ToString()
		End Get
	End Property
	ReadOnly Property DiffPairSegmSkew() As String
		Get
			Me._CustomPropID = enType.DiffPairSegmSkew
			Return ToString()
		End Get
	End Property
	ReadOnly Property TotalEtchLength() As String
		Get
			Me._CustomPropID = enType.TotalEtchLength
			Return ToString()
		End Get
	End Property
	ReadOnly Property Voltage() As String
		Get
			Me._CustomPropID = enType.Voltage
			Return ToString()
		End Get
	End Property
End Structure

Public Class NetPropertyClass
	Private _PropEditorMode As Boolean = False
	Private _NetTable As New ArrayList
	Private _SelectedNetTable As New ArrayList
	Private _NonSelectedNetTable As New ArrayList
	Private _PropertyTable As New ArrayList
	Private _SelectedPropertyTable As New ArrayList
	Private _NonSelectedPropertyTable As New ArrayList
	Private _CustomProperties As New ArrayList

	Private _NetPropertyHashTable As New Hashtable
	Private _PropertyNetHashTable As New Hashtable

	Public dvPropertiesTable As New DataView
	Public dvFilteredPropertiesTable As New DataView
	Private _UserDisplayNets As Integer = 0
	Private _UserDisplayProperties As Integer = 0

	Property PropEditorMode() As Boolean
		Get
			Return _PropEditorMode
		End Get
		Set(ByVal Value As Boolean)
			_PropEditorMode = Value
		End Set
	End Property
	ReadOnly Property NetTable() As ArrayList
		Get
			Return _NetTable
		End Get
	End Property
	ReadOnly Property SelectedNetTable() As ArrayList
		Get
			Return _SelectedNetTable
		End Get
	End Property
	ReadOnly Property NonSelectedNetTable() As ArrayList
		Get
			Return _NonSelectedNetTable
		End Get
	End Property
	ReadOnly Property PropertyTable() As ArrayList
		Get
			Return _PropertyTable
		End Get
	End Property
	ReadOnly Property SelectedPropertyTable() As ArrayList
		Get
			Return _SelectedPropertyTable
		End Get
	End Property
	ReadOnly Property NonSelectedPropertyTable() As ArrayList
		Get
			Return _NonSelectedPropertyTable
		End Get
	End Property
	ReadOnly Property CustomProperties() As ArrayList
		Get
			Return _CustomProperties
		End Get
	End Property
	ReadOnly Property NetPropertyHashTable() As Hashtable
		Get
			Return _NetPropertyHashTable
		End Get
	End Property
	ReadOnly Property PropertyNetHashTable() As Hashtable
		Get
			Return _PropertyNetHashTable
		End Get
	End Property
	Property UserDisplayNets() As Integer
		Get
			Return _UserDisplayNets
		End Get
		Set(ByVal Value As Integer)
			_UserDisplayNets = Value
		End Set
	End Property
	Property UserDisplayProperties() As Integer
		Get
			Return _UserDisplayProperties
		End Get
		Set(ByVal Value As Integer)
			_UserDisplayProperties = Value
		End Set
	End Property

	Public Sub Clear()
		If 0 < NetPropertyHashTable.Count Then NetPropertyHashTable.Clear()
		If 0 < PropertyNetHashTable.Count Then PropertyNetHashTable.Clear()
		If 0 < NetTable.Count Then NetTable.Clear()
		If 0 < SelectedNetTable.Count Then SelectedNetTable.Clear()
		If 0 < NonSelectedNetTable.Count Then NonSelectedNetTable.Clear()
		If 0 < PropertyTable.Count Then PropertyTable.Clear()
		If 0 < SelectedPropertyTable.Count Then SelectedPropertyTable.Clear()
		If 0 < NonSelectedPropertyTable.Count Then NonSelectedPropertyTable.Clear()
		If 0 < CustomProperties.Count Then CustomProperties.Clear()
		' Count is the number of rows visible through the view, but Table.Clear removes every
		' row of the underlying table, including filtered-out ones.
		If 0 < dvPropertiesTable.Count Then dvPropertiesTable.Table.Clear()
		If 0 < dvFilteredPropertiesTable.Count Then dvFilteredPropertiesTable.Table.Clear()
		UserDisplayProperties = 0
		UserDisplayNets = 0
	End Sub
	Public Sub InitNetTable(ByRef NetListHashTable As Hashtable)
		Dim ent As DictionaryEntry

		NetTable.Clear()
		NonSelectedNetTable.Clear()

		Dim NetEnum As IDictionaryEnumerator = NetListHashTable.GetEnumerator
		While NetEnum.MoveNext
			ent = CType(NetEnum.Current, DictionaryEntry)
			' Both lists start with every net, so all nets begin as non-selected.
			' ArrayList.Sort orders the strings by the current culture.
			NetTable.Add(ent.Key.ToString())
			NonSelectedNetTable.Add(ent.Key.ToString())
		End While
		NetTable.Sort()
		NonSelectedNetTable.Sort()
	End Sub
	''' <summary>
	''' Keeps two mirrored indexes: net name to (property name to NetlistProperty), and property
	''' name to (net name to NetlistProperty with key and name swapped). Single quotes are
	''' trimmed from both ends of all three arguments, and Nothing for any of them throws before
	''' either index changes.
	''' </summary>
	Public Sub AddNetProperty(ByVal strNetName As String, ByVal strPropName As String, ByVal strPropValue As String)
		Dim npItem As NetlistProperty = New NetlistProperty
		Dim NewHashTable As New Hashtable
		Dim NewPropertyHashTable As New Hashtable

		REM   We want to avoid the scenario where a property occurs twice within one net property (if that happens we will overwrite the original property values)

		npItem.npKey = strNetName.Trim("'"c)
		npItem.npName = strPropName.Trim("'"c)
		npItem.npValue = strPropValue.Trim("'"c)

		REM   Check if NetProperty has already be loaded.
		If NetPropertyHashTable.Contains(npItem.npKey) Then
			NewPropertyHashTable = CType(NetPropertyHashTable(npItem.npKey), Hashtable)
			' On a repeated property for the same net, the first value stays and a warning is
			' shown.
			If Not (NewPropertyHashTable.ContainsKey(npItem.npName)) Then
				NewPropertyHashTable.Add(npItem.npName, npItem)
			Else
				MsgBox("Warning : Net " & npItem.npKey & " contains multiple settings for property " & npItem.npName)
			End If
			NetPropertyHashTable(npItem.npKey) = NewPropertyHashTable
		Else
			NewPropertyHashTable.Add(npItem.npName, npItem)
			NetPropertyHashTable.Add(npItem.npKey, NewPropertyHashTable)
		End If

		npItem.npKey = strPropName.Trim("'"c)
		npItem.npName = strNetName.Trim("'"c)
		npItem.npValue = strPropValue.Trim("'"c)

		If PropertyNetHashTable.Contains(npItem.npKey) Then
			NewHashTable = CType(PropertyNetHashTable(npItem.npKey), Hashtable)
			' The reverse index also keeps the first value, silently, so both indexes hold the
			' same value.
			If Not (NewHashTable.ContainsKey(npItem.npName)) Then
				NewHashTable.Add(npItem.npName, npItem)
			End If
			PropertyNetHashTable(npItem.npKey) = NewHashTable
		Else
			NewHashTable.Add(npItem.npName, npItem)
			PropertyNetHashTable.Add(npItem.npKey, NewHashTable)
		End If

		npItem = Nothing
		NewPropertyHashTable = Nothing
		NewHashTable = Nothing
	End Sub
	Public Sub RemoveUnusedProperties(ByVal BoolModified As Boolean)
		Dim pstrPrevPropName As String
		Dim pipropcount As Integer
		Dim drPropTable As DataRow
		Dim colPropTable As DataColumn

		Dim propertyList As ArrayList = New ArrayList

		REM Create a temp list of the properties in the Filtered Table
		For Each colPropTable In dvFilteredPropertiesTable.Table.Columns
			pstrPrevPropName = colPropTable.ToString()
			' NET_NAME is never a removal candidate, and the loop below also drops every name
			' in CustomProperties.
			If Not ([pstrPrevPropName] = "NET_NAME") Then
				propertyList.Add([pstrPrevPropName])
			End If
		Next

		REM Remove user selected Properties
		For Each pstrPrevPropName In CustomProperties
			If propertyList.Contains([pstrPrevPropName]) Then
				propertyList.Remove([pstrPrevPropName]) : REM Remove entries in the temp List if they are already in the user custom property list
			End If
		Next

		REM Trim the list to remove any columns that are empty or unmodified. 
		REM When looking for unmodified operations, look at every modified row.
		For Each drPropTable In dvFilteredPropertiesTable.Table.Rows
			' With BoolModified False every row counts, and a column survives if any row has a
			' non-empty cell. With True only Modified rows count, which also makes sure the
			' Original version read below exists. A column then survives if such a row changed
			' it or holds a value in it.
			If Not (BoolModified) Or (drPropTable.RowState = DataRowState.Modified) Then
				REM   Check if the cells is empty, if so remove the row from custom property list
				pipropcount = 0
				While pipropcount < propertyList.Count
					pstrPrevPropName = CStr(propertyList.Item(pipropcount))
					If Not (BoolModified) Then
						If drPropTable.Item([pstrPrevPropName]) <> "" Then
							' The index is not advanced after a removal because the next name
							' shifts into the same slot.
							propertyList.Remove([pstrPrevPropName])
						Else
							pipropcount = pipropcount + 1
						End If
					ElseIf (drPropTable.Item([pstrPrevPropName], DataRowVersion.Current) <> drPropTable.Item([pstrPrevPropName], DataRowVersion.Original)) Or (drPropTable.Item([pstrPrevPropName]) <> "") Then
						propertyList.Remove([pstrPrevPropName])
					Else
						pipropcount = pipropcount + 1
					End If
				End While
			End If
		Next

		REM Remove any properties that have been deemed unused by the user.
		For Each pstrPrevPropName In propertyList
			' The names left here are empty, or also unchanged when BoolModified is True, in
			' every row considered, and they are dropped from the filtered table's schema.
			dvFilteredPropertiesTable.Table.Columns.Remove([pstrPrevPropName])
		Next
		propertyList.Clear()
		propertyList = Nothing
	End Sub

	''' <summary>
	''' Rows.Find needs a primary key on the master table and a master row for every modified
	''' NET_NAME. A master row without an Original version, such as an added row, throws on the
	''' comparison.
	''' </summary>
	Public Sub MarkChangedProperties()
		Dim propName, NetKey As String
		Dim masterRow, currRow As DataRow
		Dim colPropTable As DataColumn

		REM Check for any modified nets in the filtered data table and flag the cells that differ from the master property table (dvPropertiesTable)
		REM Look in the filtered table for any modified rows
		For Each currRow In dvFilteredPropertiesTable.Table.Rows
			REM IF we find a modified row ...
			If (currRow.RowState = DataRowState.Modified) Then
				REM Retrieve the primary key for the property table.
				NetKey = CStr(currRow("NET_NAME"))
				REM Retrieve the master row to compare against
				masterRow = dvPropertiesTable.Table.Rows.Find(NetKey)
				REM Check all the columns of the modified row
				For Each colPropTable In dvFilteredPropertiesTable.Table.Columns
					REM Check each cell for a change from its original state
					propName = colPropTable.ToString()

					REM Flag the cell only if its contents have been modified.
					If currRow.Item(propName) <> masterRow.Item(propName, DataRowVersion.Original) Then
						' The comparison uses the master's Original version, so flags still
						' appear after UpdateMasterTable until the master accepts its changes.
						' The old value is wrapped in double quotes, e.g. Orig = "5".
						currRow.SetColumnError(propName, "Orig = " & ControlChars.Quote & masterRow.Item(propName, DataRowVersion.Original) & ControlChars.Quote)
						currRow.RowError = "Net has been modified"
					End If
				Next
			End If
		Next
	End Sub
	''' <summary>
	''' Nothing here resets the filtered rows, so they stay Modified and are copied again by a
	''' later call.
	''' </summary>
	Public Sub UpdateMasterTable()
		Dim propName, NetKey As String
		Dim masterRow, currRow As DataRow
		Dim colPropTable As DataColumn

		REM Copy the modifications in the filtered table to the master table (dvPropertiesTable)
		REM Look in the filtered table for any modified rows
		For Each currRow In dvFilteredPropertiesTable.Table.Rows
			REM IF we find a modified row ...
			If (currRow.RowState = DataRowState.Modified) Then
				REM Retrieve the primary key for the property table.
				NetKey = CStr(currRow("NET_NAME"))
				REM Retrieve the master row that needs to be modified
				masterRow = dvPropertiesTable.Table.Rows.Find(NetKey)
				REM Check all the columns of the modified row
				For Each colPropTable In dvFilteredPropertiesTable.Table.Columns
					REM Check each cell for a change from its original state
					propName = colPropTable.ToString()

					REM Modify the table cell in the master table only if its contents have been modified.
					If Not (propName = "NET_NAME") Then
						' NET_NAME is skipped because it is the Find key, and only cells that
						' differ are written.
						If currRow.Item(propName) <> masterRow.Item(propName) Then
							masterRow.Item(propName) = currRow.Item(propName)
						End If
					End If
				Next
			End If
		Next
	End Sub
End Class
