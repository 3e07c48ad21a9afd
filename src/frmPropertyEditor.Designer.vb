Partial Class frmPropertyEditor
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

    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents listNets As System.Windows.Forms.ListBox
    Friend WithEvents listSelectedNets As System.Windows.Forms.ListBox
    Friend WithEvents listSelectedProperties As System.Windows.Forms.ListBox
    Friend WithEvents grpProperties As System.Windows.Forms.GroupBox
    Friend WithEvents radbtnAvailProperties As System.Windows.Forms.RadioButton
    Friend WithEvents lblNets As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents listProperties As System.Windows.Forms.ListBox
    Friend WithEvents lblUserNets As System.Windows.Forms.Label
    Friend WithEvents lblUserProperties As System.Windows.Forms.Label
    Friend WithEvents btnUpdatePropertyDisplay As System.Windows.Forms.Button
    Friend WithEvents dgDisplay As System.Windows.Forms.DataGrid
    Friend WithEvents btnFilter As System.Windows.Forms.Button
    Friend WithEvents radbtnUserProperties As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnDesignProperties As System.Windows.Forms.RadioButton
    Friend WithEvents grpNets As System.Windows.Forms.GroupBox
    Friend WithEvents radbtnUserNets As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnAllNets As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnNetsWithProps As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnChangedProperties As System.Windows.Forms.RadioButton
    Friend WithEvents chkboxHighlightChanges As System.Windows.Forms.CheckBox
    Friend WithEvents btnSaveChangedProps As System.Windows.Forms.Button
    Friend WithEvents btnSelNetDown As System.Windows.Forms.Button
    Friend WithEvents btnSelNetUp As System.Windows.Forms.Button
    Friend WithEvents btnSelPropUp As System.Windows.Forms.Button
    Friend WithEvents btnSelPropDown As System.Windows.Forms.Button
    Friend WithEvents btnAddNet As System.Windows.Forms.Button
    Friend WithEvents btnAddNewProp As System.Windows.Forms.Button
    Friend WithEvents btnSaveOrigProps As System.Windows.Forms.Button
    Friend WithEvents btnSaveAssignedProperties As System.Windows.Forms.Button
    Friend WithEvents btnSaveAllProperties As System.Windows.Forms.Button
    Friend WithEvents btnFindXNets As System.Windows.Forms.Button
    Friend WithEvents grpBoxSaveProps As System.Windows.Forms.GroupBox
    Friend WithEvents btnReadAllegroRpt As System.Windows.Forms.Button
    Friend WithEvents btnSaveDisplayedNetsAllProps As System.Windows.Forms.Button
    Friend WithEvents btnSaveDisplayedAssignedProps As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPropertyEditor))
        Me.listNets = New System.Windows.Forms.ListBox()
        Me.dgDisplay = New System.Windows.Forms.DataGrid()
        Me.listSelectedNets = New System.Windows.Forms.ListBox()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.listProperties = New System.Windows.Forms.ListBox()
        Me.listSelectedProperties = New System.Windows.Forms.ListBox()
        Me.grpProperties = New System.Windows.Forms.GroupBox()
        Me.radbtnUserProperties = New System.Windows.Forms.RadioButton()
        Me.radbtnAvailProperties = New System.Windows.Forms.RadioButton()
        Me.radbtnDesignProperties = New System.Windows.Forms.RadioButton()
        Me.grpNets = New System.Windows.Forms.GroupBox()
        Me.radbtnChangedProperties = New System.Windows.Forms.RadioButton()
        Me.radbtnUserNets = New System.Windows.Forms.RadioButton()
        Me.radbtnAllNets = New System.Windows.Forms.RadioButton()
        Me.radbtnNetsWithProps = New System.Windows.Forms.RadioButton()
        Me.lblNets = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUserNets = New System.Windows.Forms.Label()
        Me.lblUserProperties = New System.Windows.Forms.Label()
        Me.btnUpdatePropertyDisplay = New System.Windows.Forms.Button()
        Me.btnSaveOrigProps = New System.Windows.Forms.Button()
        Me.chkboxHighlightChanges = New System.Windows.Forms.CheckBox()
        Me.btnSaveChangedProps = New System.Windows.Forms.Button()
        Me.grpBoxSaveProps = New System.Windows.Forms.GroupBox()
        Me.btnSaveDisplayedNetsAllProps = New System.Windows.Forms.Button()
        Me.btnSaveDisplayedAssignedProps = New System.Windows.Forms.Button()
        Me.btnSaveAllProperties = New System.Windows.Forms.Button()
        Me.btnSaveAssignedProperties = New System.Windows.Forms.Button()
        Me.btnSelNetDown = New System.Windows.Forms.Button()
        Me.btnSelNetUp = New System.Windows.Forms.Button()
        Me.btnSelPropUp = New System.Windows.Forms.Button()
        Me.btnSelPropDown = New System.Windows.Forms.Button()
        Me.btnAddNet = New System.Windows.Forms.Button()
        Me.btnAddNewProp = New System.Windows.Forms.Button()
        Me.btnFindXNets = New System.Windows.Forms.Button()
        Me.btnReadAllegroRpt = New System.Windows.Forms.Button()
        CType(Me.dgDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProperties.SuspendLayout()
        Me.grpNets.SuspendLayout()
        Me.grpBoxSaveProps.SuspendLayout()
        Me.SuspendLayout()
        '
        'listNets
        '
        Me.listNets.Location = New System.Drawing.Point(16, 32)
        Me.listNets.Name = "listNets"
        Me.listNets.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listNets.Size = New System.Drawing.Size(192, 134)
        Me.listNets.TabIndex = 0
        '
        'dgDisplay
        '
        Me.dgDisplay.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgDisplay.CaptionText = "Caption Text"
        Me.dgDisplay.DataMember = ""
        Me.dgDisplay.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.dgDisplay.Location = New System.Drawing.Point(16, 366)
        Me.dgDisplay.Name = "dgDisplay"
        Me.dgDisplay.Size = New System.Drawing.Size(632, 264)
        Me.dgDisplay.TabIndex = 4
        '
        'listSelectedNets
        '
        Me.listSelectedNets.HorizontalScrollbar = True
        Me.listSelectedNets.Location = New System.Drawing.Point(16, 208)
        Me.listSelectedNets.Name = "listSelectedNets"
        Me.listSelectedNets.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listSelectedNets.Size = New System.Drawing.Size(192, 134)
        Me.listSelectedNets.TabIndex = 4
        '
        'txtFilter
        '
        Me.txtFilter.Location = New System.Drawing.Point(56, 6)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(80, 20)
        Me.txtFilter.TabIndex = 1
        Me.txtFilter.Text = "*"
        '
        'btnFilter
        '
        Me.btnFilter.Location = New System.Drawing.Point(144, 6)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(64, 20)
        Me.btnFilter.TabIndex = 2
        Me.btnFilter.Text = "Filter"
        '
        'listProperties
        '
        Me.listProperties.HorizontalScrollbar = True
        Me.listProperties.Location = New System.Drawing.Point(216, 32)
        Me.listProperties.Name = "listProperties"
        Me.listProperties.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listProperties.Size = New System.Drawing.Size(184, 134)
        Me.listProperties.TabIndex = 3
        '
        'listSelectedProperties
        '
        Me.listSelectedProperties.HorizontalScrollbar = True
        Me.listSelectedProperties.Location = New System.Drawing.Point(216, 208)
        Me.listSelectedProperties.Name = "listSelectedProperties"
        Me.listSelectedProperties.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listSelectedProperties.Size = New System.Drawing.Size(184, 134)
        Me.listSelectedProperties.TabIndex = 5
        '
        'grpProperties
        '
        Me.grpProperties.Controls.Add(Me.radbtnUserProperties)
        Me.grpProperties.Controls.Add(Me.radbtnAvailProperties)
        Me.grpProperties.Controls.Add(Me.radbtnDesignProperties)
        Me.grpProperties.Location = New System.Drawing.Point(408, 200)
        Me.grpProperties.Name = "grpProperties"
        Me.grpProperties.Size = New System.Drawing.Size(128, 96)
        Me.grpProperties.TabIndex = 18
        Me.grpProperties.TabStop = False
        Me.grpProperties.Text = "Display Properties"
        '
        'radbtnUserProperties
        '
        Me.radbtnUserProperties.Location = New System.Drawing.Point(8, 64)
        Me.radbtnUserProperties.Name = "radbtnUserProperties"
        Me.radbtnUserProperties.Size = New System.Drawing.Size(96, 24)
        Me.radbtnUserProperties.TabIndex = 2
        Me.radbtnUserProperties.Text = "User Selected"
        '
        'radbtnAvailProperties
        '
        Me.radbtnAvailProperties.Checked = True
        Me.radbtnAvailProperties.Location = New System.Drawing.Point(8, 16)
        Me.radbtnAvailProperties.Name = "radbtnAvailProperties"
        Me.radbtnAvailProperties.Size = New System.Drawing.Size(72, 24)
        Me.radbtnAvailProperties.TabIndex = 1
        Me.radbtnAvailProperties.TabStop = True
        Me.radbtnAvailProperties.Text = "Available"
        '
        'radbtnDesignProperties
        '
        Me.radbtnDesignProperties.Location = New System.Drawing.Point(8, 40)
        Me.radbtnDesignProperties.Name = "radbtnDesignProperties"
        Me.radbtnDesignProperties.Size = New System.Drawing.Size(112, 24)
        Me.radbtnDesignProperties.TabIndex = 0
        Me.radbtnDesignProperties.Text = "Assigned To Nets"
        '
        'grpNets
        '
        Me.grpNets.Controls.Add(Me.radbtnChangedProperties)
        Me.grpNets.Controls.Add(Me.radbtnUserNets)
        Me.grpNets.Controls.Add(Me.radbtnAllNets)
        Me.grpNets.Controls.Add(Me.radbtnNetsWithProps)
        Me.grpNets.Location = New System.Drawing.Point(408, 16)
        Me.grpNets.Name = "grpNets"
        Me.grpNets.Size = New System.Drawing.Size(120, 128)
        Me.grpNets.TabIndex = 19
        Me.grpNets.TabStop = False
        Me.grpNets.Text = "Display Nets"
        '
        'radbtnChangedProperties
        '
        Me.radbtnChangedProperties.Location = New System.Drawing.Point(8, 64)
        Me.radbtnChangedProperties.Name = "radbtnChangedProperties"
        Me.radbtnChangedProperties.Size = New System.Drawing.Size(96, 32)
        Me.radbtnChangedProperties.TabIndex = 3
        Me.radbtnChangedProperties.Text = "With Changed Properties"
        '
        'radbtnUserNets
        '
        Me.radbtnUserNets.Location = New System.Drawing.Point(8, 96)
        Me.radbtnUserNets.Name = "radbtnUserNets"
        Me.radbtnUserNets.Size = New System.Drawing.Size(96, 24)
        Me.radbtnUserNets.TabIndex = 2
        Me.radbtnUserNets.Text = "User Selected"
        '
        'radbtnAllNets
        '
        Me.radbtnAllNets.Checked = True
        Me.radbtnAllNets.Location = New System.Drawing.Point(8, 16)
        Me.radbtnAllNets.Name = "radbtnAllNets"
        Me.radbtnAllNets.Size = New System.Drawing.Size(72, 24)
        Me.radbtnAllNets.TabIndex = 1
        Me.radbtnAllNets.TabStop = True
        Me.radbtnAllNets.Text = "All"
        '
        'radbtnNetsWithProps
        '
        Me.radbtnNetsWithProps.Location = New System.Drawing.Point(8, 40)
        Me.radbtnNetsWithProps.Name = "radbtnNetsWithProps"
        Me.radbtnNetsWithProps.TabIndex = 0
        Me.radbtnNetsWithProps.Text = "With Properties"
        '
        'lblNets
        '
        Me.lblNets.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNets.Location = New System.Drawing.Point(16, 6)
        Me.lblNets.Name = "lblNets"
        Me.lblNets.Size = New System.Drawing.Size(40, 18)
        Me.lblNets.TabIndex = 20
        Me.lblNets.Text = "Nets"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(216, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 18)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Properties"
        '
        'lblUserNets
        '
        Me.lblUserNets.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserNets.Location = New System.Drawing.Point(16, 188)
        Me.lblUserNets.Name = "lblUserNets"
        Me.lblUserNets.Size = New System.Drawing.Size(144, 18)
        Me.lblUserNets.TabIndex = 22
        Me.lblUserNets.Text = "User Selected Nets"
        '
        'lblUserProperties
        '
        Me.lblUserProperties.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserProperties.Location = New System.Drawing.Point(216, 188)
        Me.lblUserProperties.Name = "lblUserProperties"
        Me.lblUserProperties.Size = New System.Drawing.Size(184, 18)
        Me.lblUserProperties.TabIndex = 23
        Me.lblUserProperties.Text = "User Selected Properties"
        '
        'btnUpdatePropertyDisplay
        '
        Me.btnUpdatePropertyDisplay.Location = New System.Drawing.Point(408, 328)
        Me.btnUpdatePropertyDisplay.Name = "btnUpdatePropertyDisplay"
        Me.btnUpdatePropertyDisplay.Size = New System.Drawing.Size(136, 24)
        Me.btnUpdatePropertyDisplay.TabIndex = 6
        Me.btnUpdatePropertyDisplay.Text = "Update Display Table"
        '
        'btnSaveOrigProps
        '
        Me.btnSaveOrigProps.Location = New System.Drawing.Point(8, 64)
        Me.btnSaveOrigProps.Name = "btnSaveOrigProps"
        Me.btnSaveOrigProps.Size = New System.Drawing.Size(104, 32)
        Me.btnSaveOrigProps.TabIndex = 1
        Me.btnSaveOrigProps.Text = "Original Assigned Properties"
        '
        'chkboxHighlightChanges
        '
        Me.chkboxHighlightChanges.Location = New System.Drawing.Point(408, 160)
        Me.chkboxHighlightChanges.Name = "chkboxHighlightChanges"
        Me.chkboxHighlightChanges.Size = New System.Drawing.Size(128, 24)
        Me.chkboxHighlightChanges.TabIndex = 30
        Me.chkboxHighlightChanges.Text = "Highlight Changes"
        '
        'btnSaveChangedProps
        '
        Me.btnSaveChangedProps.Location = New System.Drawing.Point(8, 32)
        Me.btnSaveChangedProps.Name = "btnSaveChangedProps"
        Me.btnSaveChangedProps.Size = New System.Drawing.Size(104, 32)
        Me.btnSaveChangedProps.TabIndex = 0
        Me.btnSaveChangedProps.Text = "Changed Properties"
        '
        'grpBoxSaveProps
        '
        Me.grpBoxSaveProps.Controls.Add(Me.btnSaveDisplayedNetsAllProps)
        Me.grpBoxSaveProps.Controls.Add(Me.btnSaveDisplayedAssignedProps)
        Me.grpBoxSaveProps.Controls.Add(Me.btnSaveAllProperties)
        Me.grpBoxSaveProps.Controls.Add(Me.btnSaveAssignedProperties)
        Me.grpBoxSaveProps.Controls.Add(Me.btnSaveChangedProps)
        Me.grpBoxSaveProps.Controls.Add(Me.btnSaveOrigProps)
        Me.grpBoxSaveProps.Location = New System.Drawing.Point(536, 16)
        Me.grpBoxSaveProps.Name = "grpBoxSaveProps"
        Me.grpBoxSaveProps.Size = New System.Drawing.Size(120, 232)
        Me.grpBoxSaveProps.TabIndex = 20
        Me.grpBoxSaveProps.TabStop = False
        Me.grpBoxSaveProps.Text = "Save Properties As OrCAD Update File"
        '
        'btnSaveDisplayedNetsAllProps
        '
        Me.btnSaveDisplayedNetsAllProps.Location = New System.Drawing.Point(8, 160)
        Me.btnSaveDisplayedNetsAllProps.Name = "btnSaveDisplayedNetsAllProps"
        Me.btnSaveDisplayedNetsAllProps.Size = New System.Drawing.Size(104, 32)
        Me.btnSaveDisplayedNetsAllProps.TabIndex = 5
        Me.btnSaveDisplayedNetsAllProps.Text = "All Properties Displayed"
        '
        'btnSaveDisplayedAssignedProps
        '
        Me.btnSaveDisplayedAssignedProps.Location = New System.Drawing.Point(8, 192)
        Me.btnSaveDisplayedAssignedProps.Name = "btnSaveDisplayedAssignedProps"
        Me.btnSaveDisplayedAssignedProps.Size = New System.Drawing.Size(104, 32)
        Me.btnSaveDisplayedAssignedProps.TabIndex = 4
        Me.btnSaveDisplayedAssignedProps.Text = "Assigned Properties Displayed"
        '
        'btnSaveAllProperties
        '
        Me.btnSaveAllProperties.Location = New System.Drawing.Point(8, 96)
        Me.btnSaveAllProperties.Name = "btnSaveAllProperties"
        Me.btnSaveAllProperties.Size = New System.Drawing.Size(104, 32)
        Me.btnSaveAllProperties.TabIndex = 3
        Me.btnSaveAllProperties.Text = "All Current Properties"
        '
        'btnSaveAssignedProperties
        '
        Me.btnSaveAssignedProperties.Location = New System.Drawing.Point(8, 128)
        Me.btnSaveAssignedProperties.Name = "btnSaveAssignedProperties"
        Me.btnSaveAssignedProperties.Size = New System.Drawing.Size(104, 32)
        Me.btnSaveAssignedProperties.TabIndex = 2
        Me.btnSaveAssignedProperties.Text = "Current Assigned Properties"
        '
        'btnSelNetDown
        '
        Me.btnSelNetDown.Image = CType(resources.GetObject("btnSelNetDown.Image"), System.Drawing.Image)
        Me.btnSelNetDown.Location = New System.Drawing.Point(120, 169)
        Me.btnSelNetDown.Name = "btnSelNetDown"
        Me.btnSelNetDown.Size = New System.Drawing.Size(20, 18)
        Me.btnSelNetDown.TabIndex = 31
        '
        'btnSelNetUp
        '
        Me.btnSelNetUp.Image = CType(resources.GetObject("btnSelNetUp.Image"), System.Drawing.Image)
        Me.btnSelNetUp.Location = New System.Drawing.Point(80, 169)
        Me.btnSelNetUp.Name = "btnSelNetUp"
        Me.btnSelNetUp.Size = New System.Drawing.Size(20, 18)
        Me.btnSelNetUp.TabIndex = 32
        '
        'btnSelPropUp
        '
        Me.btnSelPropUp.Image = CType(resources.GetObject("btnSelPropUp.Image"), System.Drawing.Image)
        Me.btnSelPropUp.Location = New System.Drawing.Point(280, 169)
        Me.btnSelPropUp.Name = "btnSelPropUp"
        Me.btnSelPropUp.Size = New System.Drawing.Size(20, 18)
        Me.btnSelPropUp.TabIndex = 33
        '
        'btnSelPropDown
        '
        Me.btnSelPropDown.Image = CType(resources.GetObject("btnSelPropDown.Image"), System.Drawing.Image)
        Me.btnSelPropDown.Location = New System.Drawing.Point(320, 169)
        Me.btnSelPropDown.Name = "btnSelPropDown"
        Me.btnSelPropDown.Size = New System.Drawing.Size(20, 18)
        Me.btnSelPropDown.TabIndex = 34
        '
        'btnAddNet
        '
        Me.btnAddNet.Image = CType(resources.GetObject("btnAddNet.Image"), System.Drawing.Image)
        Me.btnAddNet.Location = New System.Drawing.Point(104, 345)
        Me.btnAddNet.Name = "btnAddNet"
        Me.btnAddNet.Size = New System.Drawing.Size(20, 18)
        Me.btnAddNet.TabIndex = 35
        '
        'btnAddNewProp
        '
        Me.btnAddNewProp.Location = New System.Drawing.Point(560, 256)
        Me.btnAddNewProp.Name = "btnAddNewProp"
        Me.btnAddNewProp.Size = New System.Drawing.Size(80, 32)
        Me.btnAddNewProp.TabIndex = 2
        Me.btnAddNewProp.Text = "Add New Property"
        '
        'btnFindXNets
        '
        Me.btnFindXNets.Location = New System.Drawing.Point(560, 288)
        Me.btnFindXNets.Name = "btnFindXNets"
        Me.btnFindXNets.Size = New System.Drawing.Size(80, 32)
        Me.btnFindXNets.TabIndex = 37
        Me.btnFindXNets.Text = "Find Point to Point XNets"
        '
        'btnReadAllegroRpt
        '
        Me.btnReadAllegroRpt.Location = New System.Drawing.Point(560, 320)
        Me.btnReadAllegroRpt.Name = "btnReadAllegroRpt"
        Me.btnReadAllegroRpt.Size = New System.Drawing.Size(80, 32)
        Me.btnReadAllegroRpt.TabIndex = 38
        Me.btnReadAllegroRpt.Text = "Read Allegro Report"
        '
        'frmPropertyEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(664, 645)
        Me.Controls.Add(Me.btnReadAllegroRpt)
        Me.Controls.Add(Me.btnFindXNets)
        Me.Controls.Add(Me.btnAddNet)
        Me.Controls.Add(Me.btnSelPropDown)
        Me.Controls.Add(Me.btnSelPropUp)
        Me.Controls.Add(Me.btnSelNetUp)
        Me.Controls.Add(Me.btnSelNetDown)
        Me.Controls.Add(Me.btnUpdatePropertyDisplay)
        Me.Controls.Add(Me.lblUserProperties)
        Me.Controls.Add(Me.lblUserNets)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblNets)
        Me.Controls.Add(Me.grpProperties)
        Me.Controls.Add(Me.listSelectedProperties)
        Me.Controls.Add(Me.listProperties)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.listSelectedNets)
        Me.Controls.Add(Me.dgDisplay)
        Me.Controls.Add(Me.listNets)
        Me.Controls.Add(Me.grpNets)
        Me.Controls.Add(Me.grpBoxSaveProps)
        Me.Controls.Add(Me.chkboxHighlightChanges)
        Me.Controls.Add(Me.btnAddNewProp)
        Me.MinimumSize = New System.Drawing.Size(672, 672)
        Me.Name = "frmPropertyEditor"
        Me.Text = "Welnelio Solutions Netlist Organiser - Property Editor"
        CType(Me.dgDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProperties.ResumeLayout(False)
        Me.grpNets.ResumeLayout(False)
        Me.grpBoxSaveProps.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
