Partial Class frmUserManagment
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim TextBoxTool1 As Infragistics.Win.UltraWinToolbars.TextBoxTool = New Infragistics.Win.UltraWinToolbars.TextBoxTool("kSearch")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGo")
        Dim StateButtonTool1 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGroup")
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAssign")
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnAssign")
        Dim ButtonTool7 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim ButtonTool8 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim ButtonTool9 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim ButtonTool10 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool11 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAssign")
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim TextBoxTool2 As Infragistics.Win.UltraWinToolbars.TextBoxTool = New Infragistics.Win.UltraWinToolbars.TextBoxTool("kSearch")
        Dim StateButtonTool2 As Infragistics.Win.UltraWinToolbars.StateButtonTool = New Infragistics.Win.UltraWinToolbars.StateButtonTool("kAutofit", "")
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool12 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGo")
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool13 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool14 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnAssign")
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool15 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGroup")
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool16 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool17 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool18 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim PopupMenuTool1 As Infragistics.Win.UltraWinToolbars.PopupMenuTool = New Infragistics.Win.UltraWinToolbars.PopupMenuTool("PopupMenu")
        Dim ButtonTool19 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kAssign")
        Dim ButtonTool20 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kUnAssign")
        Dim ButtonTool21 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kSave")
        Dim ButtonTool22 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kRefresh")
        Dim ButtonTool23 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kPrint")
        Dim ButtonTool24 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kGroup")
        Dim ButtonTool25 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool26 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kClose")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUserManagment))
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.grdSummary = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl
        Me.cmbNSS = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.chkActiveOnly = New System.Windows.Forms.CheckBox
        Me.grdDetails = New Infragistics.Win.UltraWinGrid.UltraGrid
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbViewBy = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.lblEmpGroup = New System.Windows.Forms.Label
        Me.cmbEmpfrom = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbTo = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmUserManagment_Fill_Panel = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Panel2_Fill_Panel = New System.Windows.Forms.Panel
        Me.Panel2_Fill_Panel_Fill_Panel = New System.Windows.Forms.Panel
        Me.sbfrmMain = New System.Windows.Forms.StatusStrip
        Me.Panel0 = New System.Windows.Forms.ToolStripStatusLabel
        Me.Panel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lnkHelp = New System.Windows.Forms.LinkLabel
        Me.TBControl = New Infragistics.Win.UltraWinTabControl.UltraTabControl
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.cmHelp = New System.Windows.Forms.ContextMenu
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.UltraTabPageControl1.SuspendLayout()
        CType(Me.grdSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabPageControl2.SuspendLayout()
        CType(Me.cmbNSS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbEmpfrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmUserManagment_Fill_Panel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel2_Fill_Panel.SuspendLayout()
        Me.Panel2_Fill_Panel_Fill_Panel.SuspendLayout()
        Me.sbfrmMain.SuspendLayout()
        CType(Me.TBControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.grdSummary)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(1, 23)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(708, 367)
        '
        'grdSummary
        '
        Me.grdSummary.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TB.SetContextMenuUltra(Me.grdSummary, "PopupMenu")
        Me.grdSummary.Location = New System.Drawing.Point(3, 0)
        Me.grdSummary.Name = "grdSummary"
        Me.grdSummary.Size = New System.Drawing.Size(702, 360)
        Me.grdSummary.TabIndex = 2
        Me.grdSummary.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.cmbNSS)
        Me.UltraTabPageControl2.Controls.Add(Me.chkActiveOnly)
        Me.UltraTabPageControl2.Controls.Add(Me.grdDetails)
        Me.UltraTabPageControl2.Controls.Add(Me.Label3)
        Me.UltraTabPageControl2.Controls.Add(Me.cmbViewBy)
        Me.UltraTabPageControl2.Controls.Add(Me.lblEmpGroup)
        Me.UltraTabPageControl2.Controls.Add(Me.cmbEmpfrom)
        Me.UltraTabPageControl2.Controls.Add(Me.Label2)
        Me.UltraTabPageControl2.Controls.Add(Me.cmbTo)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(708, 369)
        '
        'cmbNSS
        '
        Me.cmbNSS.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbNSS.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2003
        Me.cmbNSS.LimitToList = True
        Me.cmbNSS.Location = New System.Drawing.Point(243, 176)
        Me.cmbNSS.Name = "cmbNSS"
        Me.cmbNSS.Size = New System.Drawing.Size(168, 22)
        Me.cmbNSS.TabIndex = 14
        Me.cmbNSS.Visible = False
        '
        'chkActiveOnly
        '
        Me.chkActiveOnly.AutoSize = True
        Me.chkActiveOnly.Checked = True
        Me.chkActiveOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkActiveOnly.Location = New System.Drawing.Point(535, 6)
        Me.chkActiveOnly.Name = "chkActiveOnly"
        Me.chkActiveOnly.Size = New System.Drawing.Size(110, 17)
        Me.chkActiveOnly.TabIndex = 13
        Me.chkActiveOnly.Text = "Show Active Only"
        Me.chkActiveOnly.UseVisualStyleBackColor = True
        '
        'grdDetails
        '
        Me.grdDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdDetails.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance1.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance1.BorderColor = System.Drawing.SystemColors.Window
        Me.grdDetails.DisplayLayout.GroupByBox.Appearance = Appearance1
        Appearance2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance2
        Me.grdDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance3.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance3.BackColor2 = System.Drawing.SystemColors.Control
        Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance3
        Me.grdDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.[Select]
        Me.grdDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdDetails.Location = New System.Drawing.Point(3, 56)
        Me.grdDetails.Name = "grdDetails"
        Me.grdDetails.Size = New System.Drawing.Size(699, 306)
        Me.grdDetails.TabIndex = 3
        Me.grdDetails.Text = "Details Grid"
        Me.grdDetails.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(10, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "View by"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbViewBy
        '
        Appearance4.BackColor = System.Drawing.Color.White
        Me.cmbViewBy.Appearance = Appearance4
        Me.cmbViewBy.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbViewBy.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbViewBy.Location = New System.Drawing.Point(10, 24)
        Me.cmbViewBy.Name = "cmbViewBy"
        Me.cmbViewBy.Size = New System.Drawing.Size(222, 22)
        Me.cmbViewBy.TabIndex = 12
        '
        'lblEmpGroup
        '
        Me.lblEmpGroup.BackColor = System.Drawing.Color.Transparent
        Me.lblEmpGroup.ForeColor = System.Drawing.Color.Blue
        Me.lblEmpGroup.Location = New System.Drawing.Point(252, 6)
        Me.lblEmpGroup.Name = "lblEmpGroup"
        Me.lblEmpGroup.Size = New System.Drawing.Size(88, 16)
        Me.lblEmpGroup.TabIndex = 1
        Me.lblEmpGroup.Text = "From"
        Me.lblEmpGroup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbEmpfrom
        '
        Appearance5.BackColor = System.Drawing.Color.White
        Me.cmbEmpfrom.Appearance = Appearance5
        Me.cmbEmpfrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbEmpfrom.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbEmpfrom.Location = New System.Drawing.Point(252, 24)
        Me.cmbEmpfrom.Name = "cmbEmpfrom"
        Me.cmbEmpfrom.Size = New System.Drawing.Size(222, 22)
        Me.cmbEmpfrom.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(480, 6)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "To"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbTo
        '
        Appearance6.BackColor = System.Drawing.Color.White
        Me.cmbTo.Appearance = Appearance6
        Me.cmbTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Appearance7.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.cmbTo.DisplayLayout.Appearance = Appearance7
        Me.cmbTo.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbTo.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance8.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance8.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance8.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance8.BorderColor = System.Drawing.SystemColors.Window
        Me.cmbTo.DisplayLayout.GroupByBox.Appearance = Appearance8
        Appearance25.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbTo.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance25
        Me.cmbTo.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance26.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance26.BackColor2 = System.Drawing.SystemColors.Control
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance26.ForeColor = System.Drawing.SystemColors.GrayText
        Me.cmbTo.DisplayLayout.GroupByBox.PromptAppearance = Appearance26
        Me.cmbTo.DisplayLayout.MaxColScrollRegions = 1
        Me.cmbTo.DisplayLayout.MaxRowScrollRegions = 1
        Me.cmbTo.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.cmbTo.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.cmbTo.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.cmbTo.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.Office2007
        Me.cmbTo.Location = New System.Drawing.Point(480, 24)
        Me.cmbTo.Name = "cmbTo"
        Me.cmbTo.Size = New System.Drawing.Size(222, 22)
        Me.cmbTo.TabIndex = 3
        '
        'TB
        '
        Me.TB.DesignerFlags = 1
        Me.TB.DockWithinContainer = Me.frmUserManagment_Fill_Panel
        Me.TB.ImageSizeSmall = New System.Drawing.Size(24, 24)
        Me.TB.LockToolbars = True
        Me.TB.MdiMergeable = False
        Me.TB.ShowFullMenusDelay = 500
        Me.TB.Style = Infragistics.Win.UltraWinToolbars.ToolbarStyle.Office2007
        UltraToolbar1.DockedColumn = 0
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingSize = New System.Drawing.Size(948, 32)
        TextBoxTool1.InstanceProps.Width = 156
        StateButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        ButtonTool4.InstanceProps.IsFirstInGroup = True
        ButtonTool5.InstanceProps.IsFirstInGroup = True
        ButtonTool8.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {TextBoxTool1, ButtonTool1, StateButtonTool1, ButtonTool2, ButtonTool3, ButtonTool4, ButtonTool5, ButtonTool6, ButtonTool7, ButtonTool8, ButtonTool9})
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.CaptionPlacement = Infragistics.Win.TextPlacement.Left
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TB.ToolbarSettings.ToolDisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        Appearance12.Image = CType(resources.GetObject("Appearance12.Image"), Object)
        ButtonTool10.SharedProps.AppearancesSmall.Appearance = Appearance12
        ButtonTool10.SharedProps.Caption = "&Print"
        ButtonTool10.SharedProps.Category = "Buttons"
        Appearance13.Image = CType(resources.GetObject("Appearance13.Image"), Object)
        ButtonTool11.SharedProps.AppearancesSmall.Appearance = Appearance13
        ButtonTool11.SharedProps.Caption = "&Assign"
        ButtonTool11.SharedProps.Category = "Buttons"
        ButtonTool11.SharedProps.Visible = False
        TextBoxTool2.SharedProps.Category = "Search"
        TextBoxTool2.SharedProps.Visible = False
        TextBoxTool2.Text = "Search"
        Appearance14.Image = CType(resources.GetObject("Appearance14.Image"), Object)
        StateButtonTool2.SharedProps.AppearancesSmall.Appearance = Appearance14
        StateButtonTool2.SharedProps.Caption = "Auto Fit"
        StateButtonTool2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.ImageAndText
        StateButtonTool2.SharedProps.ToolTipText = "Auto Fit Columns"
        Appearance15.Image = CType(resources.GetObject("Appearance15.Image"), Object)
        ButtonTool12.SharedProps.AppearancesSmall.Appearance = Appearance15
        ButtonTool12.SharedProps.Visible = False
        Appearance16.Image = CType(resources.GetObject("Appearance16.Image"), Object)
        ButtonTool13.SharedProps.AppearancesSmall.Appearance = Appearance16
        ButtonTool13.SharedProps.Caption = "&Refresh"
        Appearance17.Image = CType(resources.GetObject("Appearance17.Image"), Object)
        ButtonTool14.SharedProps.AppearancesSmall.Appearance = Appearance17
        ButtonTool14.SharedProps.Caption = "&Un-Assign"
        ButtonTool14.SharedProps.Visible = False
        Appearance18.Image = CType(resources.GetObject("Appearance18.Image"), Object)
        ButtonTool15.SharedProps.AppearancesSmall.Appearance = Appearance18
        ButtonTool15.SharedProps.Caption = "&Groups"
        Appearance19.Image = CType(resources.GetObject("Appearance19.Image"), Object)
        ButtonTool16.SharedProps.AppearancesSmall.Appearance = Appearance19
        ButtonTool16.SharedProps.Caption = "Up&date"
        Appearance20.Image = CType(resources.GetObject("Appearance20.Image"), Object)
        ButtonTool17.SharedProps.AppearancesSmall.Appearance = Appearance20
        ButtonTool17.SharedProps.Caption = "&Close"
        Appearance21.Image = CType(resources.GetObject("Appearance21.Image"), Object)
        ButtonTool18.SharedProps.AppearancesSmall.Appearance = Appearance21
        ButtonTool18.SharedProps.Caption = "&Help"
        ButtonTool18.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F1
        PopupMenuTool1.SharedProps.Caption = "PopupMenu"
        PopupMenuTool1.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool19, ButtonTool20, ButtonTool21, ButtonTool22, ButtonTool23, ButtonTool24, ButtonTool25, ButtonTool26})
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool10, ButtonTool11, TextBoxTool2, StateButtonTool2, ButtonTool12, ButtonTool13, ButtonTool14, ButtonTool15, ButtonTool16, ButtonTool17, ButtonTool18, PopupMenuTool1})
        '
        'frmUserManagment_Fill_Panel
        '
        Me.frmUserManagment_Fill_Panel.Controls.Add(Me.Panel2)
        Me.frmUserManagment_Fill_Panel.Controls.Add(Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left)
        Me.frmUserManagment_Fill_Panel.Controls.Add(Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right)
        Me.frmUserManagment_Fill_Panel.Controls.Add(Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top)
        Me.frmUserManagment_Fill_Panel.Controls.Add(Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom)
        Me.frmUserManagment_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmUserManagment_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmUserManagment_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmUserManagment_Fill_Panel.Name = "frmUserManagment_Fill_Panel"
        Me.frmUserManagment_Fill_Panel.Size = New System.Drawing.Size(712, 466)
        Me.frmUserManagment_Fill_Panel.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel2_Fill_Panel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 52)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(712, 414)
        Me.Panel2.TabIndex = 5
        '
        'Panel2_Fill_Panel
        '
        Me.Panel2_Fill_Panel.Controls.Add(Me.Panel2_Fill_Panel_Fill_Panel)
        Me.Panel2_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel2_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.Panel2_Fill_Panel.Name = "Panel2_Fill_Panel"
        Me.Panel2_Fill_Panel.Size = New System.Drawing.Size(712, 414)
        Me.Panel2_Fill_Panel.TabIndex = 0
        '
        'Panel2_Fill_Panel_Fill_Panel
        '
        Me.Panel2_Fill_Panel_Fill_Panel.Controls.Add(Me.sbfrmMain)
        Me.Panel2_Fill_Panel_Fill_Panel.Controls.Add(Me.lnkHelp)
        Me.Panel2_Fill_Panel_Fill_Panel.Controls.Add(Me.TBControl)
        Me.Panel2_Fill_Panel_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel2_Fill_Panel_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2_Fill_Panel_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.Panel2_Fill_Panel_Fill_Panel.Name = "Panel2_Fill_Panel_Fill_Panel"
        Me.Panel2_Fill_Panel_Fill_Panel.Size = New System.Drawing.Size(712, 414)
        Me.Panel2_Fill_Panel_Fill_Panel.TabIndex = 0
        '
        'sbfrmMain
        '
        Me.sbfrmMain.AutoSize = False
        Me.sbfrmMain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.sbfrmMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.sbfrmMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Panel0, Me.Panel1, Me.ToolStripStatusLabel1})
        Me.sbfrmMain.Location = New System.Drawing.Point(0, 392)
        Me.sbfrmMain.Name = "sbfrmMain"
        Me.sbfrmMain.Size = New System.Drawing.Size(712, 22)
        Me.sbfrmMain.TabIndex = 34
        '
        'Panel0
        '
        Me.Panel0.AutoSize = False
        Me.Panel0.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Panel0.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Right Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Panel0.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel0.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(82, 17)
        Me.Panel0.Spring = True
        Me.Panel0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.AutoSize = False
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Panel1.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.Panel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(525, 17)
        Me.Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ToolStripStatusLabel1.BorderSides = CType(((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(90, 17)
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lnkHelp
        '
        Me.lnkHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkHelp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lnkHelp.DisabledLinkColor = System.Drawing.Color.Transparent
        Me.lnkHelp.Image = CType(resources.GetObject("lnkHelp.Image"), System.Drawing.Image)
        Me.lnkHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lnkHelp.Location = New System.Drawing.Point(632, 4)
        Me.lnkHelp.Name = "lnkHelp"
        Me.lnkHelp.Size = New System.Drawing.Size(67, 18)
        Me.lnkHelp.TabIndex = 11
        Me.lnkHelp.TabStop = True
        Me.lnkHelp.Text = "How Do I"
        Me.lnkHelp.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TBControl
        '
        Me.TBControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Appearance11.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TBControl.Appearance = Appearance11
        Me.TBControl.BackColorInternal = System.Drawing.Color.Transparent
        Me.TBControl.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.TBControl.Controls.Add(Me.UltraTabPageControl1)
        Me.TBControl.Controls.Add(Me.UltraTabPageControl2)
        Me.TBControl.Location = New System.Drawing.Point(0, 6)
        Me.TBControl.Name = "TBControl"
        Me.TBControl.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.TBControl.Size = New System.Drawing.Size(712, 393)
        Me.TBControl.TabIndex = 10
        UltraTab1.Key = "Licenses"
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Licenses"
        UltraTab2.Key = "Users"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Users"
        Me.TBControl.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(708, 367)
        '
        '_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left
        '
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 52)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.Name = "_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left"
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 414)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        '_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right
        '
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(712, 52)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.Name = "_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right"
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 414)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top
        '
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.Name = "_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top"
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(712, 52)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom
        '
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 466)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.Name = "_frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom"
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(712, 0)
        Me._frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        '_frmUserManagment_Toolbars_Dock_Area_Bottom
        '
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(229, Byte), Integer), CType(CType(215, Byte), Integer))
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 0)
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.Name = "_frmUserManagment_Toolbars_Dock_Area_Bottom"
        Me._frmUserManagment_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(0, 0)
        '
        'cmHelp
        '
        Me.cmHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem2})
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 0
        Me.MenuItem6.Text = "Activate VelroVio"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.Text = "Setup VelroVio Users"
        '
        'frmUserManagment
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(712, 466)
        Me.TB.SetContextMenuUltra(Me, "PopupMenu")
        Me.Controls.Add(Me.frmUserManagment_Fill_Panel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(720, 500)
        Me.Name = "frmUserManagment"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Product Licensing and User Management Console"
        Me.UltraTabPageControl1.ResumeLayout(False)
        CType(Me.grdSummary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        CType(Me.cmbNSS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbViewBy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbEmpfrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmUserManagment_Fill_Panel.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2_Fill_Panel.ResumeLayout(False)
        Me.Panel2_Fill_Panel_Fill_Panel.ResumeLayout(False)
        Me.sbfrmMain.ResumeLayout(False)
        Me.sbfrmMain.PerformLayout()
        CType(Me.TBControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
