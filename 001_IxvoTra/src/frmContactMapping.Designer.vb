Partial Class frmContactMapping
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim ValueListItem1 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem2 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem3 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem4 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem5 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem6 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem7 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem8 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem9 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem10 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem11 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem12 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem13 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem14 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem15 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem16 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem17 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem18 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem19 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem20 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem21 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem22 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem23 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem24 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem25 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem26 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem27 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem28 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem29 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem30 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem31 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem32 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem33 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem34 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem35 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem36 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem37 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem38 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem39 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem40 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem41 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem42 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem43 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem44 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem45 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem46 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem47 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem48 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem49 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem50 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem51 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem52 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem53 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim ValueListItem54 As Infragistics.Win.ValueListItem = New Infragistics.Win.ValueListItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContactMapping))
        Me.grp_EmpVendor = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbEmpVenPhoneResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbEmpVenFaxResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbEmpVenAddressResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbEmpVenEmailResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbEmpVenStreetResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.grp_project = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbProjAddressResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbProjStreetResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbProjectType = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbDescription = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.chkRemContactFMSetings = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnApply = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.grp_Save = New System.Windows.Forms.GroupBox()
        Me.cmbCliStreetResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbCliPhoneResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbCliFaxResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbCliAddressResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbCliEmailResource = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.cmbCompany = New Infragistics.Win.UltraWinEditors.UltraComboEditor()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.grp_Cli_clicon = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.grp_EmpVendor.SuspendLayout()
        CType(Me.cmbEmpVenPhoneResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmpVenFaxResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmpVenAddressResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmpVenEmailResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmpVenStreetResource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_project.SuspendLayout()
        CType(Me.cmbProjAddressResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProjStreetResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbProjectType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Save.SuspendLayout()
        CType(Me.cmbCliStreetResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCliPhoneResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCliFaxResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCliAddressResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCliEmailResource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Cli_clicon.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_EmpVendor
        '
        Me.grp_EmpVendor.Controls.Add(Me.Label32)
        Me.grp_EmpVendor.Controls.Add(Me.Label25)
        Me.grp_EmpVendor.Controls.Add(Me.Label24)
        Me.grp_EmpVendor.Controls.Add(Me.Label31)
        Me.grp_EmpVendor.Controls.Add(Me.Label20)
        Me.grp_EmpVendor.Controls.Add(Me.cmbEmpVenPhoneResource)
        Me.grp_EmpVendor.Controls.Add(Me.cmbEmpVenFaxResource)
        Me.grp_EmpVendor.Controls.Add(Me.cmbEmpVenAddressResource)
        Me.grp_EmpVendor.Controls.Add(Me.cmbEmpVenEmailResource)
        Me.grp_EmpVendor.Controls.Add(Me.cmbEmpVenStreetResource)
        Me.grp_EmpVendor.Controls.Add(Me.Label13)
        Me.grp_EmpVendor.Controls.Add(Me.Label14)
        Me.grp_EmpVendor.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grp_EmpVendor.ForeColor = System.Drawing.Color.Blue
        Me.grp_EmpVendor.Location = New System.Drawing.Point(158, 76)
        Me.grp_EmpVendor.Name = "grp_EmpVendor"
        Me.grp_EmpVendor.Size = New System.Drawing.Size(371, 224)
        Me.grp_EmpVendor.TabIndex = 28
        Me.grp_EmpVendor.TabStop = False
        Me.grp_EmpVendor.Text = "Employee / Vendor Field Mapping"
        Me.grp_EmpVendor.Visible = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(6, 57)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(176, 16)
        Me.Label32.TabIndex = 93
        Me.Label32.Text = "Address : "
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(5, 177)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(177, 16)
        Me.Label25.TabIndex = 80
        Me.Label25.Text = "Email : "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(8, 117)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(174, 16)
        Me.Label24.TabIndex = 81
        Me.Label24.Text = "Phone No : "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(5, 147)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(177, 17)
        Me.Label31.TabIndex = 92
        Me.Label31.Text = "Fax No : "
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(194, 85)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(158, 20)
        Me.Label20.TabIndex = 95
        Me.Label20.Text = "Address Street"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEmpVenPhoneResource
        '
        Appearance1.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenPhoneResource.Appearance = Appearance1
        Me.cmbEmpVenPhoneResource.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenPhoneResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem1.DataValue = "ValueListItem0"
        ValueListItem1.DisplayText = "Home"
        ValueListItem2.DataValue = "ValueListItem1"
        ValueListItem2.DisplayText = "Home2"
        ValueListItem3.DataValue = "ValueListItem2"
        ValueListItem3.DisplayText = "Primary"
        ValueListItem4.DataValue = "ValueListItem3"
        ValueListItem4.DisplayText = "Assistant"
        ValueListItem5.DataValue = "ValueListItem4"
        ValueListItem5.DisplayText = "Mobile"
        ValueListItem6.DataValue = "ValueListItem5"
        ValueListItem6.DisplayText = "Business Phone"
        ValueListItem7.DataValue = "ValueListItem6"
        ValueListItem7.DisplayText = "Business Phone2"
        Me.cmbEmpVenPhoneResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem1, ValueListItem2, ValueListItem3, ValueListItem4, ValueListItem5, ValueListItem6, ValueListItem7})
        Me.cmbEmpVenPhoneResource.Location = New System.Drawing.Point(193, 115)
        Me.cmbEmpVenPhoneResource.Name = "cmbEmpVenPhoneResource"
        Me.cmbEmpVenPhoneResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbEmpVenPhoneResource.TabIndex = 3
        '
        'cmbEmpVenFaxResource
        '
        Appearance2.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenFaxResource.Appearance = Appearance2
        Me.cmbEmpVenFaxResource.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenFaxResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem8.DataValue = "ValueListItem0"
        ValueListItem8.DisplayText = "Home Fax"
        ValueListItem9.DataValue = "ValueListItem1"
        ValueListItem9.DisplayText = "Business Fax"
        Me.cmbEmpVenFaxResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem8, ValueListItem9})
        Me.cmbEmpVenFaxResource.Location = New System.Drawing.Point(193, 145)
        Me.cmbEmpVenFaxResource.Name = "cmbEmpVenFaxResource"
        Me.cmbEmpVenFaxResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbEmpVenFaxResource.TabIndex = 4
        '
        'cmbEmpVenAddressResource
        '
        Appearance3.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenAddressResource.Appearance = Appearance3
        Me.cmbEmpVenAddressResource.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenAddressResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem10.DataValue = "ValueListItem0"
        ValueListItem10.DisplayText = "Business"
        ValueListItem11.DataValue = "ValueListItem1"
        ValueListItem11.DisplayText = "Home"
        ValueListItem12.DataValue = "ValueListItem2"
        ValueListItem12.DisplayText = "Other"
        Me.cmbEmpVenAddressResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem10, ValueListItem11, ValueListItem12})
        Me.cmbEmpVenAddressResource.Location = New System.Drawing.Point(193, 55)
        Me.cmbEmpVenAddressResource.Name = "cmbEmpVenAddressResource"
        Me.cmbEmpVenAddressResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbEmpVenAddressResource.TabIndex = 1
        '
        'cmbEmpVenEmailResource
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenEmailResource.Appearance = Appearance4
        Me.cmbEmpVenEmailResource.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenEmailResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem13.DataValue = "ValueListItem0"
        ValueListItem13.DisplayText = "E-Mail"
        ValueListItem14.DataValue = "ValueListItem1"
        ValueListItem14.DisplayText = "E-Mail2"
        ValueListItem15.DataValue = "ValueListItem2"
        ValueListItem15.DisplayText = "E-Mail3"
        Me.cmbEmpVenEmailResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem13, ValueListItem14, ValueListItem15})
        Me.cmbEmpVenEmailResource.Location = New System.Drawing.Point(193, 175)
        Me.cmbEmpVenEmailResource.Name = "cmbEmpVenEmailResource"
        Me.cmbEmpVenEmailResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbEmpVenEmailResource.TabIndex = 5
        '
        'cmbEmpVenStreetResource
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenStreetResource.Appearance = Appearance5
        Me.cmbEmpVenStreetResource.BackColor = System.Drawing.Color.White
        Me.cmbEmpVenStreetResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem16.DataValue = "ValueListItem0"
        ValueListItem16.DisplayText = "Street1"
        ValueListItem17.DataValue = "ValueListItem1"
        ValueListItem17.DisplayText = "Street2"
        Me.cmbEmpVenStreetResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem16, ValueListItem17})
        Me.cmbEmpVenStreetResource.Location = New System.Drawing.Point(9, 85)
        Me.cmbEmpVenStreetResource.Name = "cmbEmpVenStreetResource"
        Me.cmbEmpVenStreetResource.Size = New System.Drawing.Size(167, 21)
        Me.cmbEmpVenStreetResource.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(7, 30)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(170, 22)
        Me.Label13.TabIndex = 96
        Me.Label13.Text = "VelroVio Field(s)"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(193, 30)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 22)
        Me.Label14.TabIndex = 96
        Me.Label14.Text = "Outlook Contact Field(s)"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grp_project
        '
        Me.grp_project.Controls.Add(Me.Label22)
        Me.grp_project.Controls.Add(Me.Label23)
        Me.grp_project.Controls.Add(Me.Label6)
        Me.grp_project.Controls.Add(Me.Label10)
        Me.grp_project.Controls.Add(Me.Label15)
        Me.grp_project.Controls.Add(Me.Label16)
        Me.grp_project.Controls.Add(Me.cmbProjAddressResource)
        Me.grp_project.Controls.Add(Me.cmbProjStreetResource)
        Me.grp_project.Controls.Add(Me.cmbProjectType)
        Me.grp_project.Controls.Add(Me.cmbDescription)
        Me.grp_project.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grp_project.ForeColor = System.Drawing.Color.Blue
        Me.grp_project.Location = New System.Drawing.Point(158, 77)
        Me.grp_project.Name = "grp_project"
        Me.grp_project.Size = New System.Drawing.Size(372, 223)
        Me.grp_project.TabIndex = 32
        Me.grp_project.TabStop = False
        Me.grp_project.Text = "Project Field Mapping"
        Me.grp_project.Visible = False
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(6, 147)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(177, 17)
        Me.Label22.TabIndex = 98
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(6, 115)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(172, 17)
        Me.Label23.TabIndex = 97
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(6, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(173, 16)
        Me.Label6.TabIndex = 93
        Me.Label6.Text = "Address : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(192, 83)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(158, 20)
        Me.Label10.TabIndex = 95
        Me.Label10.Text = "Address Street "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(192, 26)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(160, 22)
        Me.Label15.TabIndex = 96
        Me.Label15.Text = "Outlook Contact Field(s)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(14, 26)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(161, 22)
        Me.Label16.TabIndex = 96
        Me.Label16.Text = "VelroVio Field(s)"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbProjAddressResource
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Me.cmbProjAddressResource.Appearance = Appearance6
        Me.cmbProjAddressResource.BackColor = System.Drawing.Color.White
        Me.cmbProjAddressResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem18.DataValue = "ValueListItem0"
        ValueListItem18.DisplayText = "Business"
        ValueListItem19.DataValue = "ValueListItem1"
        ValueListItem19.DisplayText = "Home"
        ValueListItem20.DataValue = "ValueListItem2"
        ValueListItem20.DisplayText = "Other"
        Me.cmbProjAddressResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem18, ValueListItem19, ValueListItem20})
        Me.cmbProjAddressResource.Location = New System.Drawing.Point(192, 52)
        Me.cmbProjAddressResource.Name = "cmbProjAddressResource"
        Me.cmbProjAddressResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbProjAddressResource.TabIndex = 1
        '
        'cmbProjStreetResource
        '
        Appearance7.BackColor = System.Drawing.Color.White
        Me.cmbProjStreetResource.Appearance = Appearance7
        Me.cmbProjStreetResource.BackColor = System.Drawing.Color.White
        Me.cmbProjStreetResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem21.DataValue = "ValueListItem0"
        ValueListItem21.DisplayText = "Street1"
        ValueListItem22.DataValue = "ValueListItem1"
        ValueListItem22.DisplayText = "Street2"
        Me.cmbProjStreetResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem21, ValueListItem22})
        Me.cmbProjStreetResource.Location = New System.Drawing.Point(22, 83)
        Me.cmbProjStreetResource.Name = "cmbProjStreetResource"
        Me.cmbProjStreetResource.Size = New System.Drawing.Size(154, 21)
        Me.cmbProjStreetResource.TabIndex = 2
        '
        'cmbProjectType
        '
        Appearance8.BackColor = System.Drawing.Color.White
        Me.cmbProjectType.Appearance = Appearance8
        Me.cmbProjectType.BackColor = System.Drawing.Color.White
        Me.cmbProjectType.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem23.DataValue = "ValueListItem0"
        ValueListItem23.DisplayText = "Hourly"
        ValueListItem24.DataValue = "ValueListItem1"
        ValueListItem24.DisplayText = "Fixed"
        ValueListItem25.DataValue = "ValueListItem2"
        ValueListItem25.DisplayText = "Hourly Not to Exceed"
        ValueListItem26.DataValue = "ValueListItem3"
        ValueListItem26.DisplayText = "Marketing"
        ValueListItem27.DataValue = "ValueListItem4"
        ValueListItem27.DisplayText = "Overhead"
        ValueListItem28.DataValue = "ValueListItem5"
        ValueListItem28.DisplayText = "Percentage"
        ValueListItem29.DataValue = "ValueListItem6"
        ValueListItem29.DisplayText = "Recurring"
        ValueListItem30.DataValue = "ValueListItem7"
        ValueListItem30.DisplayText = "Recurring With Cap"
        ValueListItem31.DataValue = "ValueListItem8"
        ValueListItem31.DisplayText = "Recurring + Expense"
        ValueListItem32.DataValue = "ValueListItem9"
        ValueListItem32.DisplayText = "Cost + Percentage"
        ValueListItem33.DataValue = "ValueListItem10"
        ValueListItem33.DisplayText = "Cost + Fixed Fee"
        Me.cmbProjectType.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem23, ValueListItem24, ValueListItem25, ValueListItem26, ValueListItem27, ValueListItem28, ValueListItem29, ValueListItem30, ValueListItem31, ValueListItem32, ValueListItem33})
        Me.cmbProjectType.Location = New System.Drawing.Point(192, 113)
        Me.cmbProjectType.Name = "cmbProjectType"
        Me.cmbProjectType.Size = New System.Drawing.Size(160, 21)
        Me.cmbProjectType.TabIndex = 3
        '
        'cmbDescription
        '
        Appearance9.BackColor = System.Drawing.Color.White
        Me.cmbDescription.Appearance = Appearance9
        Me.cmbDescription.BackColor = System.Drawing.Color.White
        Me.cmbDescription.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem34.DataValue = "ValueListItem0"
        ValueListItem34.DisplayText = "Company"
        ValueListItem35.DataValue = "ValueListItem1"
        ValueListItem35.DisplayText = "Full Name"
        Me.cmbDescription.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem34, ValueListItem35})
        Me.cmbDescription.Location = New System.Drawing.Point(192, 145)
        Me.cmbDescription.Name = "cmbDescription"
        Me.cmbDescription.Size = New System.Drawing.Size(160, 21)
        Me.cmbDescription.TabIndex = 4
        '
        'chkRemContactFMSetings
        '
        Me.chkRemContactFMSetings.BackColor = System.Drawing.Color.Transparent
        Me.chkRemContactFMSetings.ForeColor = System.Drawing.Color.Black
        Me.chkRemContactFMSetings.Location = New System.Drawing.Point(40, 34)
        Me.chkRemContactFMSetings.Name = "chkRemContactFMSetings"
        Me.chkRemContactFMSetings.Size = New System.Drawing.Size(129, 17)
        Me.chkRemContactFMSetings.TabIndex = 34
        Me.chkRemContactFMSetings.Text = "Remember Settings"
        Me.chkRemContactFMSetings.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.Location = New System.Drawing.Point(307, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(52, 45)
        Me.Button1.TabIndex = 35
        Me.Button1.Text = "&Close"
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.Button1, "Close contact mapping form")
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btnApply
        '
        Me.btnApply.BackColor = System.Drawing.Color.Transparent
        Me.btnApply.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.ForeColor = System.Drawing.Color.Black
        Me.btnApply.Image = CType(resources.GetObject("btnApply.Image"), System.Drawing.Image)
        Me.btnApply.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnApply.Location = New System.Drawing.Point(244, 10)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(52, 45)
        Me.btnApply.TabIndex = 35
        Me.btnApply.Text = "Sa&ve"
        Me.btnApply.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnApply, "Remember contact settings for import.")
        Me.btnApply.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.Color.Transparent
        Me.cmdHelp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.Color.Black
        Me.cmdHelp.Image = CType(resources.GetObject("cmdHelp.Image"), System.Drawing.Image)
        Me.cmdHelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdHelp.Location = New System.Drawing.Point(183, 10)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(52, 45)
        Me.cmdHelp.TabIndex = 35
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Contact Field Mapping Help")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(5, 7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(530, 62)
        Me.Label17.TabIndex = 97
        Me.Label17.Text = resources.GetString("Label17.Text")
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_Save
        '
        Me.grp_Save.Controls.Add(Me.Button1)
        Me.grp_Save.Controls.Add(Me.chkRemContactFMSetings)
        Me.grp_Save.Controls.Add(Me.btnApply)
        Me.grp_Save.Controls.Add(Me.cmdHelp)
        Me.grp_Save.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grp_Save.Location = New System.Drawing.Point(158, 305)
        Me.grp_Save.Name = "grp_Save"
        Me.grp_Save.Size = New System.Drawing.Size(372, 59)
        Me.grp_Save.TabIndex = 98
        Me.grp_Save.TabStop = False
        '
        'cmbCliStreetResource
        '
        Appearance10.BackColor = System.Drawing.Color.White
        Me.cmbCliStreetResource.Appearance = Appearance10
        Me.cmbCliStreetResource.BackColor = System.Drawing.Color.White
        Me.cmbCliStreetResource.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbCliStreetResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem36.DataValue = "ValueListItem0"
        ValueListItem36.DisplayText = "Street1"
        ValueListItem37.DataValue = "ValueListItem1"
        ValueListItem37.DisplayText = "Street2"
        Me.cmbCliStreetResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem36, ValueListItem37})
        Me.cmbCliStreetResource.Location = New System.Drawing.Point(200, 60)
        Me.cmbCliStreetResource.Name = "cmbCliStreetResource"
        Me.cmbCliStreetResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbCliStreetResource.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 16)
        Me.Label1.TabIndex = 93
        Me.Label1.Text = "Outlook Address Type to import from:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(4, 155)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 16)
        Me.Label3.TabIndex = 80
        Me.Label3.Text = "Map VelroVio Email to: "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(192, 16)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "Map VelroVio Phone to : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(4, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(192, 16)
        Me.Label5.TabIndex = 92
        Me.Label5.Text = "Map VelroVio Fax to: "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(4, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(192, 16)
        Me.Label2.TabIndex = 95
        Me.Label2.Text = "Map Oulook Street to:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbCliPhoneResource
        '
        Appearance11.BackColor = System.Drawing.Color.White
        Me.cmbCliPhoneResource.Appearance = Appearance11
        Me.cmbCliPhoneResource.BackColor = System.Drawing.Color.White
        Me.cmbCliPhoneResource.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbCliPhoneResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem38.DataValue = "ValueListItem0"
        ValueListItem38.DisplayText = "Home"
        ValueListItem39.DataValue = "ValueListItem1"
        ValueListItem39.DisplayText = "Home2"
        ValueListItem40.DataValue = "ValueListItem2"
        ValueListItem40.DisplayText = "Primary"
        ValueListItem41.DataValue = "ValueListItem3"
        ValueListItem41.DisplayText = "Assistant"
        ValueListItem42.DataValue = "ValueListItem4"
        ValueListItem42.DisplayText = "Mobile"
        ValueListItem43.DataValue = "ValueListItem5"
        ValueListItem43.DisplayText = "Business Phone"
        ValueListItem44.DataValue = "ValueListItem6"
        ValueListItem44.DisplayText = "Business Phone2"
        Me.cmbCliPhoneResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem38, ValueListItem39, ValueListItem40, ValueListItem41, ValueListItem42, ValueListItem43, ValueListItem44})
        Me.cmbCliPhoneResource.Location = New System.Drawing.Point(200, 91)
        Me.cmbCliPhoneResource.Name = "cmbCliPhoneResource"
        Me.cmbCliPhoneResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbCliPhoneResource.TabIndex = 3
        '
        'cmbCliFaxResource
        '
        Appearance12.BackColor = System.Drawing.Color.White
        Me.cmbCliFaxResource.Appearance = Appearance12
        Me.cmbCliFaxResource.BackColor = System.Drawing.Color.White
        Me.cmbCliFaxResource.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbCliFaxResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem45.DataValue = "ValueListItem0"
        ValueListItem45.DisplayText = "Home Fax"
        ValueListItem46.DataValue = "ValueListItem1"
        ValueListItem46.DisplayText = "Business Fax"
        Me.cmbCliFaxResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem45, ValueListItem46})
        Me.cmbCliFaxResource.Location = New System.Drawing.Point(200, 122)
        Me.cmbCliFaxResource.Name = "cmbCliFaxResource"
        Me.cmbCliFaxResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbCliFaxResource.TabIndex = 4
        '
        'cmbCliAddressResource
        '
        Appearance13.BackColor = System.Drawing.Color.White
        Me.cmbCliAddressResource.Appearance = Appearance13
        Me.cmbCliAddressResource.BackColor = System.Drawing.Color.White
        Me.cmbCliAddressResource.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbCliAddressResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem47.DataValue = "ValueListItem0"
        ValueListItem47.DisplayText = "Business"
        ValueListItem48.DataValue = "ValueListItem1"
        ValueListItem48.DisplayText = "Home"
        ValueListItem49.DataValue = "ValueListItem2"
        ValueListItem49.DisplayText = "Other"
        Me.cmbCliAddressResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem47, ValueListItem48, ValueListItem49})
        Me.cmbCliAddressResource.Location = New System.Drawing.Point(200, 29)
        Me.cmbCliAddressResource.Name = "cmbCliAddressResource"
        Me.cmbCliAddressResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbCliAddressResource.TabIndex = 1
        '
        'cmbCliEmailResource
        '
        Appearance14.BackColor = System.Drawing.Color.White
        Me.cmbCliEmailResource.Appearance = Appearance14
        Me.cmbCliEmailResource.BackColor = System.Drawing.Color.White
        Me.cmbCliEmailResource.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbCliEmailResource.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem50.DataValue = "ValueListItem0"
        ValueListItem50.DisplayText = "E-Mail"
        ValueListItem51.DataValue = "ValueListItem1"
        ValueListItem51.DisplayText = "E-Mail2"
        ValueListItem52.DataValue = "ValueListItem2"
        ValueListItem52.DisplayText = "E-Mail3"
        Me.cmbCliEmailResource.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem50, ValueListItem51, ValueListItem52})
        Me.cmbCliEmailResource.Location = New System.Drawing.Point(200, 153)
        Me.cmbCliEmailResource.Name = "cmbCliEmailResource"
        Me.cmbCliEmailResource.Size = New System.Drawing.Size(160, 21)
        Me.cmbCliEmailResource.TabIndex = 5
        '
        'cmbCompany
        '
        Appearance15.BackColor = System.Drawing.Color.White
        Me.cmbCompany.Appearance = Appearance15
        Me.cmbCompany.BackColor = System.Drawing.Color.White
        Me.cmbCompany.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbCompany.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList
        ValueListItem53.DataValue = "ValueListItem0"
        ValueListItem53.DisplayText = "Company"
        ValueListItem54.DataValue = "ValueListItem1"
        ValueListItem54.DisplayText = "Full Name"
        Me.cmbCompany.Items.AddRange(New Infragistics.Win.ValueListItem() {ValueListItem53, ValueListItem54})
        Me.cmbCompany.Location = New System.Drawing.Point(200, 184)
        Me.cmbCompany.Name = "cmbCompany"
        Me.cmbCompany.Size = New System.Drawing.Size(160, 21)
        Me.cmbCompany.TabIndex = 6
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(4, 186)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(192, 16)
        Me.Label21.TabIndex = 110
        Me.Label21.Text = "Map VelroVio Client Company to:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grp_Cli_clicon
        '
        Me.grp_Cli_clicon.BackColor = System.Drawing.Color.Transparent
        Me.grp_Cli_clicon.Controls.Add(Me.cmbCliStreetResource)
        Me.grp_Cli_clicon.Controls.Add(Me.Label1)
        Me.grp_Cli_clicon.Controls.Add(Me.Label3)
        Me.grp_Cli_clicon.Controls.Add(Me.Label4)
        Me.grp_Cli_clicon.Controls.Add(Me.Label5)
        Me.grp_Cli_clicon.Controls.Add(Me.Label2)
        Me.grp_Cli_clicon.Controls.Add(Me.cmbCliPhoneResource)
        Me.grp_Cli_clicon.Controls.Add(Me.cmbCliFaxResource)
        Me.grp_Cli_clicon.Controls.Add(Me.cmbCliAddressResource)
        Me.grp_Cli_clicon.Controls.Add(Me.cmbCliEmailResource)
        Me.grp_Cli_clicon.Controls.Add(Me.cmbCompany)
        Me.grp_Cli_clicon.Controls.Add(Me.Label21)
        Me.grp_Cli_clicon.ForeColor = System.Drawing.Color.RoyalBlue
        Me.grp_Cli_clicon.Location = New System.Drawing.Point(158, 76)
        Me.grp_Cli_clicon.Name = "grp_Cli_clicon"
        Me.grp_Cli_clicon.Size = New System.Drawing.Size(372, 225)
        Me.grp_Cli_clicon.TabIndex = 31
        Me.grp_Cli_clicon.TabStop = False
        Me.grp_Cli_clicon.Text = "Client / Client Contact Field Mapping"
        Me.grp_Cli_clicon.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Yellow
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.Location = New System.Drawing.Point(4, 82)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 280)
        Me.Label7.TabIndex = 99
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmContactMapping
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.ClientSize = New System.Drawing.Size(534, 367)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.grp_Save)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.grp_Cli_clicon)
        Me.Controls.Add(Me.grp_project)
        Me.Controls.Add(Me.grp_EmpVendor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmContactMapping"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Contact Field Mapping"
        Me.grp_EmpVendor.ResumeLayout(False)
        Me.grp_EmpVendor.PerformLayout()
        CType(Me.cmbEmpVenPhoneResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmpVenFaxResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmpVenAddressResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmpVenEmailResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmpVenStreetResource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_project.ResumeLayout(False)
        Me.grp_project.PerformLayout()
        CType(Me.cmbProjAddressResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProjStreetResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbProjectType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Save.ResumeLayout(False)
        CType(Me.cmbCliStreetResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCliPhoneResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCliFaxResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCliAddressResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCliEmailResource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCompany, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Cli_clicon.ResumeLayout(False)
        Me.grp_Cli_clicon.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents grp_EmpVendor As System.Windows.Forms.GroupBox
    Friend WithEvents grp_project As System.Windows.Forms.GroupBox
    Friend WithEvents cmbProjStreetResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbProjAddressResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbEmpVenFaxResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbEmpVenAddressResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbEmpVenEmailResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbEmpVenStreetResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbDescription As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbProjectType As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbEmpVenPhoneResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents chkRemContactFMSetings As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents grp_Save As System.Windows.Forms.GroupBox
    Friend WithEvents cmbCliStreetResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbCliPhoneResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbCliFaxResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbCliAddressResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbCliEmailResource As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cmbCompany As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents grp_Cli_clicon As System.Windows.Forms.GroupBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
