<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnAboutOK As System.Windows.Forms.Button
    Friend WithEvents lnkAlbetix As System.Windows.Forms.LinkLabel
    Friend WithEvents lblAbout1 As System.Windows.Forms.Label
    Friend WithEvents lblAboutVersion As System.Windows.Forms.Label
    Friend WithEvents lblAbout2 As System.Windows.Forms.Label
    Friend WithEvents txtBoxLicence As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.btnAboutOK = New System.Windows.Forms.Button()
        Me.lnkAlbetix = New System.Windows.Forms.LinkLabel()
        Me.lblAbout1 = New System.Windows.Forms.Label()
        Me.lblAboutVersion = New System.Windows.Forms.Label()
        Me.lblAbout2 = New System.Windows.Forms.Label()
        Me.txtBoxLicence = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnAboutOK
        '
        Me.btnAboutOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAboutOK.Location = New System.Drawing.Point(104, 248)
        Me.btnAboutOK.Name = "btnAboutOK"
        Me.btnAboutOK.Size = New System.Drawing.Size(75, 23)
        Me.btnAboutOK.TabIndex = 0
        Me.btnAboutOK.Text = "OK"
        '
        'lnkAlbetix
        '
        Me.lnkAlbetix.Location = New System.Drawing.Point(16, 104)
        Me.lnkAlbetix.Name = "lnkAlbetix"
        Me.lnkAlbetix.Size = New System.Drawing.Size(240, 23)
        Me.lnkAlbetix.TabIndex = 1
        Me.lnkAlbetix.TabStop = True
        Me.lnkAlbetix.Text = "www address"
        '
        'lblAbout1
        '
        Me.lblAbout1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout1.Location = New System.Drawing.Point(16, 8)
        Me.lblAbout1.Name = "lblAbout1"
        Me.lblAbout1.Size = New System.Drawing.Size(272, 40)
        Me.lblAbout1.TabIndex = 2
        Me.lblAbout1.Text = "Netlist Organiser"
        '
        'lblAboutVersion
        '
        Me.lblAboutVersion.Location = New System.Drawing.Point(16, 72)
        Me.lblAboutVersion.Name = "lblAboutVersion"
        Me.lblAboutVersion.Size = New System.Drawing.Size(256, 23)
        Me.lblAboutVersion.TabIndex = 3
        Me.lblAboutVersion.Text = "Version:"
        '
        'lblAbout2
        '
        Me.lblAbout2.Location = New System.Drawing.Point(16, 40)
        Me.lblAbout2.Name = "lblAbout2"
        Me.lblAbout2.Size = New System.Drawing.Size(100, 23)
        Me.lblAbout2.TabIndex = 4
        Me.lblAbout2.Text = "Written By Tobin Marsh"
        '
        'txtBoxLicence
        '
        Me.txtBoxLicence.Location = New System.Drawing.Point(24, 136)
        Me.txtBoxLicence.Multiline = True
        Me.txtBoxLicence.Name = "txtBoxLicence"
        Me.txtBoxLicence.ReadOnly = True
        Me.txtBoxLicence.Size = New System.Drawing.Size(240, 104)
        Me.txtBoxLicence.TabIndex = 5
        Me.txtBoxLicence.Text = resources.GetString("txtBoxLicence.Text")
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnAboutOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(298, 279)
        Me.Controls.Add(Me.txtBoxLicence)
        Me.Controls.Add(Me.lblAbout2)
        Me.Controls.Add(Me.lblAboutVersion)
        Me.Controls.Add(Me.lblAbout1)
        Me.Controls.Add(Me.lnkAlbetix)
        Me.Controls.Add(Me.btnAboutOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Netlist Organiser"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
