Public Class frmHelp

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub Help_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Owner must be set before showing, e.g. ShowDialog(Me), or reading Owner.Icon throws
        ' NullReferenceException.
        Me.Icon = Me.Owner.Icon
        lnkHelp.Text = "http://www.netlist-help.example"
    End Sub

    Private Sub lnkHelp_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkHelp.LinkClicked
        ' Keep this address the same as lnkHelp.Text in Help_Load.
        System.Diagnostics.Process.Start("http://www.netlist-help.example")
    End Sub
End Class
