''' <summary>
''' Declares the states of a netlist reader, and PinItem, which holds one pin's name, its number as
''' text, letter part and integer part, and its direction.
''' </summary>
Public Enum ReadState
    stateNetName
    statePinNumStart
    statePinNum
    stateNextPinNum
    stateNextNetName
    stateNetNameStart
    statePropertyName
    statePropertyValue
    stateLookForPrimitive
    stateLookForPin
    stateLookForEndPin
    stateLookForPART_NAME
    stateDecodePART_NAME
    stateLookForBody
    stateLookForEndBody
End Enum

Public Structure PinItem
    Dim PinName As String
    Dim PinNumber As String
    Dim PinNumberLetter As String
    Dim PinNumberNum As Integer
    Dim PinDirection As PinDirection
End Structure
