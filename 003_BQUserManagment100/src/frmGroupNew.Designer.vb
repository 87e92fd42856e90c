Partial Class frmGroupNew
#Region "Windows Form Designer generated code "
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents panelNewGroup As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNewID As System.Windows.Forms.TextBox
    Friend WithEvents txtNewName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbGroupBasedon As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents chkBasedOn As System.Windows.Forms.CheckBox
    Friend WithEvents NewGrpTP As System.Windows.Forms.ToolTip
    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmGroupNew_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmGroupNew_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGroupNew_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGroupNew_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmGroupNew_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim UltraToolbar1 As Infragistics.Win.UltraWinToolbars.UltraToolbar = New Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1")
        Dim ButtonTool1 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim ButtonTool2 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim ButtonTool3 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim ButtonTool4 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kHelp")
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool5 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kCancel")
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim ButtonTool6 As Infragistics.Win.UltraWinToolbars.ButtonTool = New Infragistics.Win.UltraWinToolbars.ButtonTool("kOK")
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGroupNew))
        Me.panelNewGroup = New System.Windows.Forms.Panel
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtNewID = New System.Windows.Forms.TextBox
        Me.txtNewName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbGroupBasedon = New Infragistics.Win.UltraWinGrid.UltraCombo
        Me.chkBasedOn = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.NewGrpTP = New System.Windows.Forms.ToolTip(Me.components)
        Me.TB = New Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(Me.components)
        Me.frmGroupNew_Fill_Panel = New System.Windows.Forms.Panel
        Me._frmGroupNew_Toolbars_Dock_Area_Left = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGroupNew_Toolbars_Dock_Area_Right = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGroupNew_Toolbars_Dock_Area_Top = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom = New Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
        Me.panelNewGroup.SuspendLayout()
        CType(Me.cmbGroupBasedon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmGroupNew_Fill_Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelNewGroup
        '
        Me.panelNewGroup.BackColor = System.Drawing.Color.Transparent
        Me.panelNewGroup.Controls.Add(Me.Label6)
        Me.panelNewGroup.Controls.Add(Me.Label5)
        Me.panelNewGroup.Controls.Add(Me.txtNewID)
        Me.panelNewGroup.Controls.Add(Me.txtNewName)
        Me.panelNewGroup.Controls.Add(Me.Label2)
        Me.panelNewGroup.Controls.Add(Me.Label3)
        Me.panelNewGroup.Controls.Add(Me.Label4)
        Me.panelNewGroup.Controls.Add(Me.cmbGroupBasedon)
        Me.panelNewGroup.Controls.Add(Me.chkBasedOn)
        Me.panelNewGroup.Controls.Add(Me.Label1)
        Me.panelNewGroup.Location = New System.Drawing.Point(0, 0)
        Me.panelNewGroup.Name = "panelNewGroup"
        Me.panelNewGroup.Size = New System.Drawing.Size(320, 170)
        Me.panelNewGroup.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Location = New System.Drawing.Point(95, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(209, 2)
        Me.Label6.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Location = New System.Drawing.Point(96, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(208, 2)
        Me.Label5.TabIndex = 7
        '
        'txtNewID
        '
        Me.txtNewID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNewID.Location = New System.Drawing.Point(80, 36)
        Me.txtNewID.Name = "txtNewID"
        Me.txtNewID.Size = New System.Drawing.Size(224, 20)
        Me.txtNewID.TabIndex = 0
        '
        'txtNewName
        '
        Me.txtNewName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNewName.Location = New System.Drawing.Point(80, 68)
        Me.txtNewName.Name = "txtNewName"
        Me.txtNewName.Size = New System.Drawing.Size(224, 20)
        Me.txtNewName.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "ID:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Name:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label4.Location = New System.Drawing.Point(24, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 15)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Based On:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbGroupBasedon
        '
        Me.cmbGroupBasedon.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.cmbGroupBasedon.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbGroupBasedon.Location = New System.Drawing.Point(80, 128)
        Me.cmbGroupBasedon.Name = "cmbGroupBasedon"
        Me.cmbGroupBasedon.Size = New System.Drawing.Size(224, 20)
        Me.cmbGroupBasedon.TabIndex = 3
        Me.cmbGroupBasedon.UseOsThemes = Infragistics.Win.DefaultableBoolean.[True]
        '
        'chkBasedOn
        '
        Me.chkBasedOn.Location = New System.Drawing.Point(26, 129)
        Me.chkBasedOn.Name = "chkBasedOn"
        Me.chkBasedOn.Size = New System.Drawing.Size(16, 16)
        Me.chkBasedOn.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Location = New System.Drawing.Point(24, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "New Group:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        UltraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        UltraToolbar1.DockedRow = 0
        UltraToolbar1.FloatingSize = New System.Drawing.Size(948, 32)
        ButtonTool1.InstanceProps.IsFirstInGroup = True
        ButtonTool2.InstanceProps.IsFirstInGroup = True
        UltraToolbar1.NonInheritedTools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool1, ButtonTool2, ButtonTool3})
        UltraToolbar1.Settings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.AllowHiding = Infragistics.Win.DefaultableBoolean.[False]
        UltraToolbar1.Settings.CaptionPlacement = CType(2, Infragistics.Win.TextPlacement)
        UltraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.[True]
        UltraToolbar1.Text = "TB"
        Me.TB.Toolbars.AddRange(New Infragistics.Win.UltraWinToolbars.UltraToolbar() {UltraToolbar1})
        Me.TB.ToolbarSettings.AllowDockBottom = Infragistics.Win.DefaultableBoolean.[True]
        Me.TB.ToolbarSettings.AllowDockLeft = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockRight = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.AllowDockTop = Infragistics.Win.DefaultableBoolean.[True]
        Me.TB.ToolbarSettings.AllowFloating = Infragistics.Win.DefaultableBoolean.[False]
        Me.TB.ToolbarSettings.ToolDisplayStyle = CType(4, Infragistics.Win.UltraWinToolbars.ToolDisplayStyle)
        Appearance1.Image = CType(resources.GetObject("Appearance1.Image"), Object)
        ButtonTool4.SharedProps.AppearancesSmall.Appearance = Appearance1
        ButtonTool4.SharedProps.Caption = "&Help"
        ButtonTool4.SharedProps.Category = "Buttons"
        ButtonTool4.SharedProps.Shortcut = System.Windows.Forms.Shortcut.F1
        ButtonTool4.SharedProps.ToolTipText = "Display Help"
        Appearance2.Image = CType(resources.GetObject("Appearance2.Image"), Object)
        ButtonTool5.SharedProps.AppearancesSmall.Appearance = Appearance2
        ButtonTool5.SharedProps.Caption = "C&ancel"
        ButtonTool5.SharedProps.ToolTipText = "Cancel the Group"
        Appearance3.Image = CType(resources.GetObject("Appearance3.Image"), Object)
        ButtonTool6.SharedProps.AppearancesSmall.Appearance = Appearance3
        ButtonTool6.SharedProps.Caption = "&OK"
        ButtonTool6.SharedProps.ToolTipText = "Make the Group"
        Me.TB.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {ButtonTool4, ButtonTool5, ButtonTool6})
        '
        'frmGroupNew_Fill_Panel
        '
        Me.frmGroupNew_Fill_Panel.Controls.Add(Me.panelNewGroup)
        Me.frmGroupNew_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default
        Me.frmGroupNew_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.frmGroupNew_Fill_Panel.Location = New System.Drawing.Point(0, 0)
        Me.frmGroupNew_Fill_Panel.Name = "frmGroupNew_Fill_Panel"
        Me.frmGroupNew_Fill_Panel.Size = New System.Drawing.Size(320, 170)
        Me.frmGroupNew_Fill_Panel.TabIndex = 0
        '
        '_frmGroupNew_Toolbars_Dock_Area_Left
        '
        Me._frmGroupNew_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGroupNew_Toolbars_Dock_Area_Left.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGroupNew_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left
        Me._frmGroupNew_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGroupNew_Toolbars_Dock_Area_Left.Location = New System.Drawing.Point(0, 0)
        Me._frmGroupNew_Toolbars_Dock_Area_Left.Name = "_frmGroupNew_Toolbars_Dock_Area_Left"
        Me._frmGroupNew_Toolbars_Dock_Area_Left.Size = New System.Drawing.Size(0, 170)
        Me._frmGroupNew_Toolbars_Dock_Area_Left.ToolbarsManager = Me.TB
        '
        '_frmGroupNew_Toolbars_Dock_Area_Right
        '
        Me._frmGroupNew_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGroupNew_Toolbars_Dock_Area_Right.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGroupNew_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right
        Me._frmGroupNew_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGroupNew_Toolbars_Dock_Area_Right.Location = New System.Drawing.Point(320, 0)
        Me._frmGroupNew_Toolbars_Dock_Area_Right.Name = "_frmGroupNew_Toolbars_Dock_Area_Right"
        Me._frmGroupNew_Toolbars_Dock_Area_Right.Size = New System.Drawing.Size(0, 170)
        Me._frmGroupNew_Toolbars_Dock_Area_Right.ToolbarsManager = Me.TB
        '
        '_frmGroupNew_Toolbars_Dock_Area_Top
        '
        Me._frmGroupNew_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGroupNew_Toolbars_Dock_Area_Top.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGroupNew_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top
        Me._frmGroupNew_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGroupNew_Toolbars_Dock_Area_Top.Location = New System.Drawing.Point(0, 0)
        Me._frmGroupNew_Toolbars_Dock_Area_Top.Name = "_frmGroupNew_Toolbars_Dock_Area_Top"
        Me._frmGroupNew_Toolbars_Dock_Area_Top.Size = New System.Drawing.Size(320, 0)
        Me._frmGroupNew_Toolbars_Dock_Area_Top.ToolbarsManager = Me.TB
        '
        '_frmGroupNew_Toolbars_Dock_Area_Bottom
        '
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.Location = New System.Drawing.Point(0, 170)
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.Name = "_frmGroupNew_Toolbars_Dock_Area_Bottom"
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.Size = New System.Drawing.Size(320, 52)
        Me._frmGroupNew_Toolbars_Dock_Area_Bottom.ToolbarsManager = Me.TB
        '
        'frmGroupNew
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(320, 222)
        Me.Controls.Add(Me.frmGroupNew_Fill_Panel)
        Me.Controls.Add(Me._frmGroupNew_Toolbars_Dock_Area_Left)
        Me.Controls.Add(Me._frmGroupNew_Toolbars_Dock_Area_Right)
        Me.Controls.Add(Me._frmGroupNew_Toolbars_Dock_Area_Top)
        Me.Controls.Add(Me._frmGroupNew_Toolbars_Dock_Area_Bottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(326, 254)
        Me.Name = "frmGroupNew"
        Me.ShowInTaskbar = False
        Me.Text = "Group"
        Me.panelNewGroup.ResumeLayout(False)
        Me.panelNewGroup.PerformLayout()
        CType(Me.cmbGroupBasedon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmGroupNew_Fill_Panel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
