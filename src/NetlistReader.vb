Imports System.IO
Imports System.Text.RegularExpressions

Module NetlistReader

    ''' <summary>
    ''' Reads an Allegro third-party netlist: $PACKAGES into hshRefDesToComp (refdes to device
    ''' name), $A_PROPERTIES into NetProp and $NETS into NetlistDataTable, one NetlistItem per pin.
    ''' Then it builds the net table and the property tables from them. Each table passed in is
    ''' cleared and refilled, never replaced.
    ''' </summary>
    Public Sub ReadNetlist(ByVal strFileName As String, ByRef NetlistDataTable As ArrayList, ByVal NetHashTable As NetlistHashTableClass, _
                           ByVal hshRefDesToComp As Hashtable, ByVal NetProp As NetPropertyClass)
        Dim strLine As String
        Dim strList As String
        Dim strSection As String = ""
        Dim strName As String = ""
        Dim boolCarryOn As Boolean = False
        Dim strNextPropName As String = ""
        Dim strNextPropValue As String = ""
        Dim CurrentState As ReadState

        NetlistDataTable.Clear()
        hshRefDesToComp.Clear()
        NetProp.Clear()

        For Each strLine In File.ReadAllLines(strFileName)
            If strLine.StartsWith("$") Then
                strSection = strLine.Trim.ToUpper
            ElseIf strSection = "$A_PROPERTIES" And strLine.Trim <> "" Then
                CurrentState = ReadState.statePropertyName
                NetProperties.processPropLine(strLine, strNextPropName, strNextPropValue, CurrentState, NetProp)
            ElseIf strSection = "$PACKAGES" Or strSection = "$NETS" Then
                ' A line that begins with white space, or follows one ending in ",", carries on the
                ' list of the line before; any other line names a device or a net before its ";".
                strList = strLine
                If Not (boolCarryOn Or strLine.StartsWith(" ") Or strLine.StartsWith(vbTab)) Then
                    strList = strLine.Substring(strLine.IndexOf(";") + 1)
                    strName = strLine.Substring(0, strLine.Length - strList.Length).TrimEnd(";"c).Trim
                    If strSection = "$PACKAGES" Then
                        ' package ! device [! value]: the device is the second field
                        strName = strName.Substring(strName.IndexOf("!") + 1).Split("!"c)(0).Trim(" "c, "'"c)
                    End If
                End If
                boolCarryOn = strLine.TrimEnd.EndsWith(",")

                For Each strItem As String In strList.Split(New Char() {" "c, ","c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                    If strSection = "$PACKAGES" Then
                        hshRefDesToComp(strItem) = strName
                    Else
                        NetlistDataTable.Add(NewNetlistItem(strName, strItem))
                    End If
                Next
            End If
        Next

        NetHashTable.Clear()
        NetHashTable.CreateTable(NetlistDataTable)
        NetProp.InitNetTable(NetHashTable.NetListHashTable)
        NetProperties.CreatePropTablesFromData(NetProp)
    End Sub

    ''' <summary>
    ''' One pin of a net: "U12.A3" on net "DATA7_N" gives CompLetters "U", CompNum 12,
    ''' CompPinLetter "A", CompPinNum 3, NetNameLetters "DATA", NetNameNum 7 and NetSixDigits "_N".
    ''' </summary>
    Private Function NewNetlistItem(ByVal strNetName As String, ByVal strPinName As String) As NetlistItem
        Dim Item As New NetlistItem
        Dim NetParts As Match = Regex.Match(strNetName, "^(\D*)(\d*)(.*)$")
        Dim strBareName As String = strNetName.Trim("'"c, """"c).ToUpper
        Dim intDot As Integer = strPinName.IndexOf(".")

        Item.NetName = strNetName
        Item.NetNameLetters = NetParts.Groups(1).Value
        Item.NetNameNum = Val(NetParts.Groups(2).Value)
        Item.NetSixDigits = NetParts.Groups(3).Value
        Item.PinName = strPinName
        If intDot < 0 Then intDot = strPinName.Length
        SplitLettersAndNumber(strPinName.Substring(0, intDot), Item.CompLetters, Item.CompNum)
        SplitLettersAndNumber(strPinName.Substring(Math.Min(intDot + 1, strPinName.Length)), Item.CompPinLetter, Item.CompPinNum)
        Item.IsNoConnect = (strBareName = "NC" Or strBareName = "N/C")
        Item.DisplayField = Not Item.IsNoConnect
        Return Item
    End Function

    ''' <summary>
    ''' "A12" gives "A" and 12, "3" gives "" and 3, and "GND" gives "GND" and 0.
    ''' </summary>
    Private Sub SplitLettersAndNumber(ByVal strText As String, ByRef strLetters As String, ByRef intNumber As Integer)
        Dim Parts As Match = Regex.Match(strText, "^(\D*)(\d*)")
        strLetters = Parts.Groups(1).Value
        intNumber = Val(Parts.Groups(2).Value)
    End Sub

    ''' <summary>
    ''' Reads a pstchip.dat part library into hshAllPartsTables: one PartDataHashTableClass per
    ''' primitive, keyed by its body's PART_NAME, with one PinItem per pin number. A PIN_NUMBER
    ''' list such as '(1,4,9,12)', one number per section of the part, gives a PinItem for each.
    ''' </summary>
    Public Sub ReadPartLibrary(ByVal strFileName As String, ByVal hshAllPartsTables As Hashtable)
        Dim CurrentState As ReadState = ReadState.stateLookForPrimitive
        Dim Part As New PartDataHashTableClass
        Dim Pin As New PinItem
        Dim strNumbers() As String = {}
        Dim strLine As String
        Dim strValue As String

        For Each strLine In File.ReadAllLines(strFileName)
            strLine = strLine.Trim
            ' The value of a NAME='value'; line, without quotes and brackets
            strValue = strLine.Substring(strLine.IndexOf("=") + 1).Trim(";"c, "'"c, "("c, ")"c)
            Select Case CurrentState
                Case ReadState.stateLookForPrimitive
                    If strLine.StartsWith("primitive") Then
                        Part = New PartDataHashTableClass
                        CurrentState = ReadState.stateLookForPin
                    End If
                Case ReadState.stateLookForPin
                    If strLine = "pin" Then CurrentState = ReadState.stateLookForEndPin
                Case ReadState.stateLookForEndPin
                    If strLine.EndsWith(":") Or strLine.StartsWith("end_pin") Then
                        ' A pin's name line or the end of the pins closes the pin before it.
                        AddPins(Part, Pin, strNumbers)
                        strNumbers = New String() {}
                        Pin = New PinItem
                        Pin.PinName = strLine.TrimEnd(":"c).Trim("'"c)
                        Pin.PinDirection = PinDirection.Passive
                        If strLine.StartsWith("end_pin") Then CurrentState = ReadState.stateLookForBody
                    ElseIf strLine.StartsWith("PIN_NUMBER") Then
                        strNumbers = strValue.Split(","c)
                    ElseIf strLine.StartsWith("PINUSE") Then
                        Select Case strValue
                            Case "IN" : Pin.PinDirection = PinDirection.Input
                            Case "OUT" : Pin.PinDirection = PinDirection.Output
                            Case "BI" : Pin.PinDirection = PinDirection.Bidirectional
                            Case "POWER", "GROUND" : Pin.PinDirection = PinDirection.Power
                        End Select
                    End If
                Case ReadState.stateLookForBody
                    If strLine = "body" Then CurrentState = ReadState.stateLookForPART_NAME
                Case ReadState.stateLookForPART_NAME
                    If strLine.StartsWith("PART_NAME") Then
                        Part.strPartName = strValue
                        CurrentState = ReadState.stateLookForEndBody
                    End If
                Case ReadState.stateLookForEndBody
                    If strLine.StartsWith("end_primitive") Then
                        Part.intPinCount = Part.PartDataHashTable.Count
                        hshAllPartsTables(Part.strPartName) = Part
                        CurrentState = ReadState.stateLookForPrimitive
                    End If
            End Select
        Next
    End Sub

    Private Sub AddPins(ByVal Part As PartDataHashTableClass, ByVal Pin As PinItem, ByVal strNumbers() As String)
        For Each strNumber As String In strNumbers
            Pin.PinNumber = strNumber.Trim
            SplitLettersAndNumber(Pin.PinNumber, Pin.PinNumberLetter, Pin.PinNumberNum)
            ' Each pin number may be added only once (PartDataHashTableClass.Add).
            If Not Part.PartDataHashTable.ContainsKey(Pin.PinNumber) Then Part.Add(Pin)
        Next
    End Sub

End Module
