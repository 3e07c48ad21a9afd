' Describes a file type by one enum value, which picks an extension, a filter string and a title
' from three parallel arrays by the same index. The arrays must stay in enum order with eight
' entries each, or a type maps to the wrong text or goes out of range.
Option Explicit On

Public Structure structFileExt

    Public Property FileType As eType
    Public Enum eType
        CSV = 0
        UPD = 1
        ALL = 2
        TXT = 3
        NET = 4
        DAT = 5
        SWP = 6
        RPT = 7

    End Enum

    ''' <summary>
    ''' Example: RPT is 7, so Extension gives ".RPT", FilterText gives the report filter and Title
    ''' gives "Length Report". _FileType is the property's backing field.
    ''' </summary>
    Public Function Extension()
        Dim arrExt() As String = {".CSV", ".UPD", ".*", ".TXT", ".NET", ".DAT", ".SWP", ".RPT"}
        Extension = arrExt(_FileType)
    End Function

    Public Function FilterText()
        Dim arrFil() As String = {"Comma Separated (*.csv)|*.csv", _
                                    "OrCAD Update (*.upd)|*.UPD", _
                                    "Netlist files (*.net)|*.net|Data Files (*.dat)|*.dat|Text files (*.txt)|*.txt|All files (*.*)|*.*", _
                                    "Netlist File (*.txt)|*.TXT", _
                                    "Netlist File (*.net)|*.NET", _
                                    "Netlist File (*.dat)|*.DAT", _
                                    "Update File (*.swp)|*.SWP", _
                                    "Report files (*.rpt)|*.rpt|Text files (*.txt)|*.txt|All files (*.*)|*.*"}
        FilterText = arrFil(_FileType)
    End Function

    Public Function Title()
        Dim arrTitle() As String = {"Comma Separated Values", _
                                    "OrCAD Update", _
                                    "Netlist", "Netlist", "Netlist", "Netlist", _
                                        "OrCad Property Update", _
                                        "Length Report"}
        Title = arrTitle(_FileType)
    End Function

End Structure
