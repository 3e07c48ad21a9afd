Imports System.IO
Imports System.Text.RegularExpressions

''' <summary>
''' Drives the running program's main window as a user does.
''' </summary>
Friend Module Program
    Function DataFile(ByVal name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>
    ''' Opens a netlist of tests/data through File > Open Netlist... with the View menu back at its
    ''' start: Net And Pin in 8 columns, no options ticked.
    ''' </summary>
    Function OpenNetlist(ByVal name As String) As frmMainMenu
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        main.Show()
        main.mnuHideVoltageNets.Checked = False
        main.mnuShowNoConnectPins.Checked = False
        main.mnuShowPinDescription.Checked = False
        main.numColumns.Value = 8
        main.mnuNetAndPin.PerformClick()
        Dialogs.Answer(DataFile(name), "Open")
        main.mnuOpenNetlist.PerformClick()
        Return main
    End Function

    ''' <summary>
    ''' The report's lines, each with its runs of spaces made one.
    ''' </summary>
    Function ReportLines(ByVal main As frmMainMenu) As List(Of String)
        Return New List(Of String)(Regex.Replace(main.txtReport.Text, " +", " ").Split(New String() {Environment.NewLine}, StringSplitOptions.None))
    End Function
End Module
