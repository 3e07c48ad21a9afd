Public Class PartDataHashTableClass
    'Notes: all pin numbers must be unique!!!
    Public strPartName As String
    Private _PartDataHashTable As New Hashtable()
    Public intPinCount As Integer
    Public strPartProperties As String
    ReadOnly Property PartDataHashTable() As Hashtable
        Get
            Return _PartDataHashTable
        End Get
    End Property
    Friend Sub Add(ByVal newPinItem As PinItem)
        Dim key As String = newPinItem.PinNumber
        ' A duplicate pin number makes Hashtable.Add throw ArgumentException, so each pin number
        ' may be added only once.
        PartDataHashTable.Add(key, newPinItem)
    End Sub
    Private Sub Remove(ByVal removePinItem As PinItem)
        Dim key As String = removePinItem.PinNumber
        PartDataHashTable.Remove(key)
    End Sub
    Public Sub Clear()
        'Clear this datatable here
        Dim strPinNumber As String
        Dim MyDictionaryEntryThing As DictionaryEntry
        Dim KeyArrayList As New ArrayList()

        'First create an arraylist of all objects in the current hashtable PartDataHashTable by using a dictionary entry to look at them.
        '   These will be used to Remove() specific items from the PartDataHashtable.
        'Stage 1: Move the Keys to an Arraylist
        For Each MyDictionaryEntryThing In _PartDataHashTable
            ' Keys are copied out first because removing entries from a Hashtable while
            ' enumerating it throws InvalidOperationException.
            KeyArrayList.Add(MyDictionaryEntryThing.Key)
        Next

        'Stage 2: Remove(key) these keys one by one
        For Each strPinNumber In KeyArrayList
            PartDataHashTable.Remove(strPinNumber)
        Next

        'Stage 3: Clear out the KeyArrayListVariable
        KeyArrayList.Clear()
        KeyArrayList = Nothing
    End Sub
    Default Public ReadOnly Property Item(ByVal strPinNumber As String) As Object
        Get
            ' An unknown pin number returns Nothing rather than throwing, so callers must check
            ' the result.
            Return Me.PartDataHashTable.Item(strPinNumber)
        End Get
    End Property

End Class
