' Declares the user-management form's controls and its working fields. The controls are toolbar
' dock areas, a tab control with summary and detail grids, filter combos, a help link with its
' context menu, and a status strip. The fields hold connection, product, license, help and state
' settings. The constructor creates every control through InitializeComponent before the form is
' used, and Dispose releases the designer's component container.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports BQTimeLock100Net
Partial Public Class frmUserManagment
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As IContainer

    Friend WithEvents TB As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents frmUserManagment_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel2_Fill_Panel As System.Windows.Forms.Panel
    ''' <summary>
    ''' These dock areas are the edges where toolbars can attach; each fill panel takes the space
    ''' the docked toolbars leave.
    ''' </summary>
    Friend WithEvents _frmUserManagment_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents TBControl As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdSummary As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents grdDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbViewBy As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents lblEmpGroup As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbEmpfrom As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbTo As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents Panel2_Fill_Panel_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents _frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmUserManagment_Fill_Panel_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents lnkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents cmHelp As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents chkActiveOnly As System.Windows.Forms.CheckBox
    Friend WithEvents cmbNSS As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents sbfrmMain As System.Windows.Forms.StatusStrip
    Friend WithEvents Panel0 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' The connection string and product version start as Nothing and stay so until assigned; only
    ''' the provider, product code and name have defaults here.
    ''' </summary>
    Dim s_ConnectionString As String
    Dim s_prodVersion As String
    Dim s_provider As String = "JET"
    Dim s_ProductCode As String = "BQ"
    Dim f_main As Form = Nothing
    Dim s_prodName As String = "VelroVio"
    Private strLicKey As String


    Public gs_GroupHelpMapID As Integer = 29
    Public gs_NewGroupHelpMapID As Integer = 29
    ''' <summary>
    ''' The path starts with a backslash, so a folder has to be joined in front before it names a
    ''' full file path.
    ''' </summary>
    Public gsHelpFilePath As String = "\VelroVio10.chm"
    ''' <summary>
    ''' These are WinHelp command codes meant for BQHelp's wCommand argument.
    ''' </summary>
    Public Const HELP_CONTEXT As Integer = &H1
    Public Const HELP_FINDER As Integer = &HB
    Public Const HELP_PARTIALKEY As Integer = &H105

    ''' <summary>
    ''' VBByRefStr passes the string as a writable ANSI buffer, which matches the ANSI WinHelpA
    ''' entry point; hwnd is a 32-bit Integer, so a window handle must fit that width.
    ''' </summary>
    Public Declare Function BQHelp Lib "user32" Alias "WinHelpA" (ByVal hwnd As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpHelpFile As String, ByVal wCommand As Integer, ByVal dwData As Integer) As Integer
    Public gsDwData As Integer = 197
    Public gsProductCode As String = "BQ"
    Private bRefreshOnce As Boolean = False

    ''' <summary>
    ''' The table is created at construction, so it is never Nothing, but it has no columns or rows
    ''' until filled.
    ''' </summary>
    Private dtBQLicense As New DataTable

    ''' <summary>
    ''' Holds Nothing until a summary row is stored, so readers must check it first.
    ''' </summary>
    Private grdSummaryActiveRow As Infragistics.Win.UltraWinGrid.UltraGridRow
    Private bSetActiveColumn As Boolean = False

    ''' <summary>
    ''' Unlike most flags here, this one and bLoadInitialized start True.
    ''' </summary>
    Private bGrdDetailsActiceCell As Boolean = True
    Private bInitializeForm As Boolean = False
    Private s_companyName As String
    Private bEvalPeriod As Boolean = False
    Private Const sProductAppendChar As String = "2009V100"
    Private strAssignedEmpQueries As String = ""
    Private bLoadInitialized As Boolean = True
    Private bEmpNSSChanged As Boolean = False
    Private REGFOLDER As String = "BQ100"

    Public Sub New()
        MyBase.New()
        ' Every WithEvents control is Nothing until InitializeComponent runs, so this call must
        ' come before any code touches them.
        Me.InitializeComponent()
        ' f_main is still Nothing at this point, so this leaves the form without an MDI parent.
        Me.MdiParent = f_main
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer created no container-owned components, hence the
        ' check before disposing it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
