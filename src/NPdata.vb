' Declares shared enumerations and small structures for the netlist tool: file formats, property
' save choices, pin directions, display and compare modes, database selection, and the record of
' one netlist difference.
Imports System.Math

Public Enum enSavePropType
    OriginalAssigned
    CurrentAssigned
    CurrentAll
    ModifiedOnly
    DisplayedNets
    DisplayedAssignedProps
End Enum

Public Enum eFileType
    OrCAD9_2
    OrCAD10
End Enum

Public Structure NetlistProperty
    Dim npKey As String
    Dim npName As String
    Dim npValue As String
End Structure

Public Enum PinDirection As Short
    ''' <summary>
    ''' Values are stored as Short; Input is 0 and the others follow as 1 to 4.
    ''' </summary>
    Input = 0
    Output
    Bidirectional
    Passive
    Power
End Enum

Public Enum ShowDisplayBy
    NetAndPin
    PinAndNet
    NetOnly
    PinAndConnections
End Enum

Public Enum SelectedDB
    NoDB
    MainDB
    DiffInputDB
End Enum

Public Enum DataCompareType
    NetName
    PinName
    NetAndPinName
    DisplayFieldThenNetAndPinName
End Enum


Public Structure NetlistDiffItem
    Public FirstNetName As String
    Public SecondNetName As String
    Public DisplayField As Boolean
    Public MatchingEntries As Boolean
    Public NumMatchingEntries As Integer
    Public NetNameOnlyChange As Boolean
    Public PinSwap1and2 As Boolean
End Structure
