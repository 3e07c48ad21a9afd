Partial Class frmHelp
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblAbout1 As System.Windows.Forms.Label
    Friend WithEvents lnkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents btnHelpOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lnkHelp = New System.Windows.Forms.LinkLabel
        Me.lblAbout1 = New System.Windows.Forms.Label
        Me.btnHelpOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lnkHelp
        '
        Me.lnkHelp.Location = New System.Drawing.Point(8, 56)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(240, 48)
        Me.lnkHelp.TabIndex = 2
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "www address"
        '
        'lblAbout1
        '
        Me.lblAbout1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout1.Location = New System.Drawing.Point(8, 16)
        Me.lblAbout1.Name = "lblAbout1"
        Me.lblAbout1.Size = New System.Drawing.Size(272, 16)
        Me.lblAbout1.TabIndex = 7
        Me.lblAbout1.Text = "Help on the web can be found at "
        '
        'btnHelpOK
        '
        Me.btnHelpOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnHelpOK.Location = New System.Drawing.Point(104, 112)
        Me.btnHelpOK.Name = "btnHelpOK"
        Me.btnHelpOK.TabIndex = 8
        Me.btnHelpOK.Text = "OK"
        '
        'Help
        '
        Me.AcceptButton = Me.btnHelpOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 143)
        Me.Controls.Add(Me.btnHelpOK)
        Me.Controls.Add(Me.lblAbout1)
        Me.Controls.Add(Me.lnkHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Help"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Help On The Web"
        Me.ResumeLayout(False)

    End Sub

End Class
