Partial Class frmGrouping
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim UltraToolbar32 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("PopUpExp")
        Dim PopupMenuTool2 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopMEnuExp")
        Dim ButtonTool80 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGrouping))
        Dim ButtonTool81 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool82 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopMEnuExp")
        Dim ButtonTool83 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Print")
        Dim ButtonTool84 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Save")
        Dim ButtonTool85 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Delete")
        Dim ButtonTool86 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("New")
        Dim ButtonTool87 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim ButtonTool88 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("New")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool89 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("Export")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool63 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool64 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool65 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool67 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kDelete")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool68 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kNew")
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool69 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.cmbGroupID = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.Label9 = New System.Windows.Forms.Label
        Me.txtGroupName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.txtIDSearch = New System.Windows.Forms.TextBox
        Me.lblHow = New System.Windows.Forms.LinkLabel
        Me.gridUnGrouped = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.cmdRemoveAll = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdAddAll = New System.Windows.Forms.Button
        Me.gridGrouped = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.GroupTp = New System.Windows.Forms.ToolTip(Me.components)
        Me.PopUpMenu = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmGrouping_Fill_Panel = New System.Windows.Forms.Panel
        Me._frmGrouping_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGrouping_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGrouping_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGrouping_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.Panel1.SuspendLayout()
        CType(Me.cmbGroupID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridUnGrouped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridGrouped, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopUpMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmGrouping_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.cmbGroupID)
        Me.Panel1.Controls.Add(Me.Label9)
        Me.Panel1.Controls.Add(Me.txtGroupName)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.txtIDSearch)
        Me.Panel1.Controls.Add(Me.lblHow)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(646, 50)
        Me.Panel1.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(17, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Group ID:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbGroupID
        '
        Me.cmbGroupID.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbGroupID.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbGroupID.Location = New System.Drawing.Point(17, 24)
        Me.cmbGroupID.Name = "cmbGroupID"
        Me.cmbGroupID.Size = New System.Drawing.Size(196, 20)
        Me.cmbGroupID.TabIndex = 0
        Me.cmbGroupID.UseOsThemes = Infragistics.Win.DefaultableBoolean.[False]
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label9.Location = New System.Drawing.Point(233, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(194, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Name:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGroupName
        '
        Me.txtGroupName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGroupName.Location = New System.Drawing.Point(233, 24)
        Me.txtGroupName.Name = "txtGroupName"
        Me.txtGroupName.Size = New System.Drawing.Size(194, 20)
        Me.txtGroupName.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(541, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(33, 16)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Find:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtIDSearch
        '
        Me.txtIDSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtIDSearch.BackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.txtIDSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtIDSearch.Location = New System.Drawing.Point(541, 24)
        Me.txtIDSearch.Name = "txtIDSearch"
        Me.txtIDSearch.Size = New System.Drawing.Size(99, 20)
        Me.txtIDSearch.TabIndex = 2
        '
        'lblHow
        '
        Me.lblHow.Location = New System.Drawing.Point(92, 9)
        Me.lblHow.Name = "lblHow"
        Me.lblHow.Size = New System.Drawing.Size(140, 14)
        Me.lblHow.TabIndex = 40
        Me.lblHow.TabStop = True
        Me.lblHow.Tag = "229"
        Me.lblHow.Text = "How do I Create Groups?"
        '
        'gridUnGrouped
        '
        Me.gridUnGrouped.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PopUpMenu.SetContextMenuUltra(Me.gridUnGrouped, "PopMEnuExp")
        Me.gridUnGrouped.Location = New System.Drawing.Point(5, 55)
        Me.gridUnGrouped.Name = "gridUnGrouped"
        Me.gridUnGrouped.Size = New System.Drawing.Size(258, 407)
        Me.gridUnGrouped.TabIndex = 3
        Me.gridUnGrouped.Text = "Available Items"
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.Color.GhostWhite
        Me.cmdRemove.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.Location = New System.Drawing.Point(281, 283)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(36, 26)
        Me.cmdRemove.TabIndex = 6
        Me.cmdRemove.Text = "<"
        Me.GroupTp.SetToolTip(Me.cmdRemove, "Move the Selected Item to the Available List ")
        Me.cmdRemove.UseVisualStyleBackColor = False
        '
        'cmdRemoveAll
        '
        Me.cmdRemoveAll.BackColor = System.Drawing.Color.GhostWhite
        Me.cmdRemoveAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemoveAll.Location = New System.Drawing.Point(281, 328)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.cmdRemoveAll.Size = New System.Drawing.Size(36, 24)
        Me.cmdRemoveAll.TabIndex = 7
        Me.cmdRemoveAll.Text = "<<"
        Me.GroupTp.SetToolTip(Me.cmdRemoveAll, "Move All Items to the Available List ")
        Me.cmdRemoveAll.UseVisualStyleBackColor = False
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.Color.GhostWhite
        Me.cmdAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.Location = New System.Drawing.Point(281, 198)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(36, 24)
        Me.cmdAdd.TabIndex = 4
        Me.cmdAdd.Text = ">"
        Me.GroupTp.SetToolTip(Me.cmdAdd, "Move the Selected Item to the Assigned List")
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdAddAll
        '
        Me.cmdAddAll.BackColor = System.Drawing.Color.GhostWhite
        Me.cmdAddAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAll.Location = New System.Drawing.Point(281, 241)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.Size = New System.Drawing.Size(36, 25)
        Me.cmdAddAll.TabIndex = 5
        Me.cmdAddAll.Text = ">>"
        Me.GroupTp.SetToolTip(Me.cmdAddAll, "Move All Items to the Assigned List")
        Me.cmdAddAll.UseVisualStyleBackColor = False
        '
        'gridGrouped
        '
        Me.gridGrouped.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PopUpMenu.SetContextMenuUltra(Me.gridGrouped, "PopMEnuExp")
        Me.gridGrouped.Location = New System.Drawing.Point(332, 55)
        Me.gridGrouped.Name = "gridGrouped"
        Me.gridGrouped.Size = New System.Drawing.Size(309, 407)
        Me.gridGrouped.TabIndex = 8
        Me.gridGrouped.Text = "Included Items"
        '
        'PopUpMenu
        '
        Me.PopUpMenu.DesignerFlags = 1
        Me.PopUpMenu.ShowFullMenusDelay = 500
        UltraToolbar32.DockedColumn = 0
        UltraToolbar32.DockedRow = 0
        UltraToolbar32.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {PopupMenuTool2})
        UltraToolbar32.Text = "PopUpExp"
        UltraToolbar32.Visible = False
        Me.PopUpMenu.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar32})
        Appearance13.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        ButtonTool80.SharedProps.AppearancesSmall.Appearance = Appearance13
        ButtonTool80.SharedProps.Caption = "&Print"
        Appearance14.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        ButtonTool81.SharedProps.AppearancesSmall.Appearance = Appearance14
        ButtonTool81.SharedProps.Caption = "Sa&ve"
        Appearance15.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        ButtonTool82.SharedProps.AppearancesSmall.Appearance = Appearance15
        ButtonTool82.SharedProps.Caption = "&Delete"
        PopupMenuTool1.SharedProps.Caption = "PopMEnuExp"
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool83, ButtonTool84, ButtonTool85, ButtonTool86, ButtonTool87})
        Appearance16.Image = CType(resources.GetObject("Appearance4.Image"), Object)
        ButtonTool88.SharedProps.AppearancesSmall.Appearance = Appearance16
        ButtonTool88.SharedProps.Caption = "&New"
        Appearance17.Image = CType(resources.GetObject("Appearance5.Image"), Object)
        ButtonTool89.SharedProps.AppearancesSmall.Appearance = Appearance17
        ButtonTool89.SharedProps.Caption = "&Export to Excel"
        Me.PopUpMenu.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool80, ButtonTool81, ButtonTool82, PopupMenuTool1, ButtonTool88, ButtonTool89})
        '
        'TB
        '
        Me.TB.DesignerFlags = 1
        Me.TB.DockWithinContainer = Me
        Me.TB.DockWithinContainerBaseType = GetType(System.Windows.Forms.Form)
        Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TB.MdiMergeable = False
        Me.TB.ShowFullMenusDelay = 500
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingSize = New System.Drawing.Size(948, 32)
        StateButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool5.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {StateButtonTool1, ButtonTool2, ButtonTool3, ButtonTool5, ButtonTool4, ButtonTool6, ButtonTool7})
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.Left
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways
        Appearance18.Image = CType(resources.GetObject("Appearance6.Image"), Object)
        ButtonTool63.SharedProps.AppearancesSmall.Appearance = Appearance18
        ButtonTool63.SharedProps.Caption = "&Help"
        ButtonTool63.SharedProps.Category = "Buttons"
        ButtonTool63.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F1
        ButtonTool63.SharedProps.ToolTipText = "Display Help"
        Appearance19.Image = CType(resources.GetObject("Appearance7.Image"), Object)
        ButtonTool64.SharedProps.AppearancesSmall.Appearance = Appearance19
        ButtonTool64.SharedProps.Caption = "&Print"
        ButtonTool64.SharedProps.Category = "Buttons"
        ButtonTool64.SharedProps.ToolTipText = "Print the Grouping report"
        Appearance20.Image = CType(resources.GetObject("Appearance8.Image"), Object)
        ButtonTool65.SharedProps.AppearancesSmall.Appearance = Appearance20
        ButtonTool65.SharedProps.Caption = "Sa&ve"
        ButtonTool65.SharedProps.Category = "Buttons"
        ButtonTool65.SharedProps.ToolTipText = "Save the New/Modified Grouping Information"
        Appearance21.Image = CType(resources.GetObject("Appearance9.Image"), Object)
        ButtonTool67.SharedProps.AppearancesSmall.Appearance = Appearance21
        ButtonTool67.SharedProps.Caption = "&Delete"
        ButtonTool67.SharedProps.Category = "Buttons"
        ButtonTool67.SharedProps.ToolTipText = "Delete the current Group"
        Appearance22.Image = CType(resources.GetObject("Appearance10.Image"), Object)
        ButtonTool68.SharedProps.AppearancesSmall.Appearance = Appearance22
        ButtonTool68.SharedProps.Caption = "&New"
        ButtonTool68.SharedProps.Category = "Buttons"
        ButtonTool68.SharedProps.ToolTipText = "Add a new Group"
        Appearance23.Image = CType(resources.GetObject("Appearance11.Image"), Object)
        ButtonTool69.SharedProps.AppearancesSmall.Appearance = Appearance23
        ButtonTool69.SharedProps.Caption = "&Close"
        ButtonTool69.SharedProps.Category = "Buttons"
        ButtonTool69.SharedProps.ToolTipText = "Close Grouping form"
        Appearance24.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        StateButtonTool2.SharedProps.AppearancesSmall.Appearance = Appearance24
        StateButtonTool2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageOnlyAlways
        StateButtonTool2.SharedProps.ToolTipText = "Auto Fit Columns"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool63, ButtonTool64, ButtonTool65, ButtonTool67, ButtonTool68, ButtonTool69, StateButtonTool2})
        '
        'frmGrouping_Fill_Panel
        '
        Me.frmGrouping_Fill_Panel.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.Panel1)
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.gridUnGrouped)
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.cmdRemove)
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.cmdRemoveAll)
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.cmdAdd)
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.cmdAddAll)
        Me.frmGrouping_Fill_Panel.Controls.Add(Me.gridGrouped)
        Me.frmGrouping_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmGrouping_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmGrouping_Fill_Panel.Location = New System.Drawing.Point(0, 52)
        Me.frmGrouping_Fill_Panel.Name = "frmGrouping_Fill_Panel"
        Me.frmGrouping_Fill_Panel.Size = New System.Drawing.Size(646, 464)
        Me.frmGrouping_Fill_Panel.TabIndex = 0
        '
        '_frmGrouping_Toolbars_Dock_Area_Left
        '
        Me._frmGrouping_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGrouping_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGrouping_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmGrouping_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGrouping_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 52)
        Me._frmGrouping_Toolbars_Dock_Area_Left.Name = "_frmGrouping_Toolbars_Dock_Area_Left"
        Me._frmGrouping_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 464)
        Me._frmGrouping_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        '_frmGrouping_Toolbars_Dock_Area_Right
        '
        Me._frmGrouping_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGrouping_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGrouping_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmGrouping_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGrouping_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(646, 52)
        Me._frmGrouping_Toolbars_Dock_Area_Right.Name = "_frmGrouping_Toolbars_Dock_Area_Right"
        Me._frmGrouping_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 464)
        Me._frmGrouping_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmGrouping_Toolbars_Dock_Area_Top
        '
        Me._frmGrouping_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGrouping_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGrouping_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmGrouping_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGrouping_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmGrouping_Toolbars_Dock_Area_Top.Name = "_frmGrouping_Toolbars_Dock_Area_Top"
        Me._frmGrouping_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(646, 52)
        Me._frmGrouping_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmGrouping_Toolbars_Dock_Area_Bottom
        '
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 516)
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.Name = "_frmGrouping_Toolbars_Dock_Area_Bottom"
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(646, 0)
        Me._frmGrouping_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        'frmGrouping
        '
        Me.ClientSize = New System.Drawing.Size(646, 516)
        Me.Controls.Add(Me.frmGrouping_Fill_Panel)
        Me.Controls.Add(Me._frmGrouping_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmGrouping_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmGrouping_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmGrouping_Toolbars_Dock_Area_Bottom)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(654, 550)
        Me.Name = "frmGrouping"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Grouping"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.cmbGroupID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridUnGrouped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridGrouped, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopUpMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmGrouping_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtGroupName As System.Windows.Forms.TextBox
    Friend WithEvents cmbGroupID As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents gridUnGrouped As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents gridGrouped As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdAddAll As System.Windows.Forms.Button
    Friend WithEvents GroupTp As System.Windows.Forms.ToolTip
    Friend WithEvents PopUpMenu As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmGrouping_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmGrouping_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGrouping_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGrouping_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGrouping_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblHow As System.Windows.Forms.LinkLabel
    Friend WithEvents txtIDSearch As System.Windows.Forms.TextBox
End Class
