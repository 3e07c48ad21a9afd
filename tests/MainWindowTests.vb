<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class MainWindowTests

    <Fact>
    Public Sub MainWindowOpensWithMenuAndDialogs()
        Dim main As frmMainMenu = Netlist_Organiser.My.MyProject.Forms.frmMainMenu
        main.Show()
        Assert.Equal("&File", main.mnuMain.Items(0).Text)
        Assert.Equal("&Help", main.mnuMain.Items(main.mnuMain.Items.Count - 1).Text)

        Dim version As String = ""
        Dialogs.Answer(Nothing, "OK", Sub(f) version = f.Controls("lblAboutVersion").Text)
        main.mnuAbout.PerformClick()
        Assert.Equal("Version: 0.6 : Added KiCad Allegro Netlist format import", version)

        Dim address As String = ""
        Dialogs.Answer(Nothing, "OK", Sub(f) address = f.Controls("lnkHelp").Text)
        main.mnuHelpWeb.PerformClick()
        Assert.Equal("http://www.netlist-help.example", address)
    End Sub

    <Fact>
    Public Sub PropertyEditorLoadsItsImages()
        Using editor As New frmPropertyEditor
            Assert.NotNull(editor.btnAddNet.Image)
        End Using
    End Sub
End Class
