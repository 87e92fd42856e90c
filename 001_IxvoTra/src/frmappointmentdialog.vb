' Declares the form side of an appointment editing dialog built on Infragistics schedule, editor,
' grid-combo and toolbar controls. It holds the appointment being edited, a second appointment
' reference and the calendar info that owns them. It also keeps fixed-size lookup arrays,
' query-fragment arrays, rate and tax figures, Outlook folder handles and a DataSet with three
' DataViews as working state. The constructor only chains to the base form and runs
' InitializeComponent, so the designer controls exist before anything else touches them.
' Validation and error message strings are kept as shared read-only fields.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinToolbars
Imports System.Environment
Imports System.Runtime.InteropServices
Imports Infragistics.Win.Misc

Partial Public Class frmappointmentdialog
    Inherits System.Windows.Forms.Form
    Private components As System.ComponentModel.IContainer

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' The designer container is released only when disposing is True, meaning Dispose was called
    ''' explicitly; on the finalizer path managed components are left alone. The base call runs in
    ''' both cases, so the form's own cleanup always happens.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
              Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components is Nothing when the designer created no container-owned components, which
            ' is why it is checked before disposal.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses.
    ''' </summary>
    Friend WithEvents frmappointmentdialog_Fill_Panel As System.Windows.Forms.Panel
    Friend WithEvents ultraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents ultraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents ultraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents txtDescription As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents ultraLabel2 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkAllDayEvent As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents cboEndTime As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents cboStartTime As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents dtpEndTime As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents dtpStartTime As Infragistics.Win.UltraWinSchedule.UltraCalendarCombo
    Friend WithEvents lblEndTime As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblStartTime As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSeparator1 As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents txtSubject As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents lblLocation As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblStatus As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblSubject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents ultraToolbarsManager1 As Infragistics.Win.UltraWinToolbars.UltraToolbarsManager
    Friend WithEvents _frmappointmentdialog_Toolbars_Dock_Area_Top As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmappointmentdialog_Toolbars_Dock_Area_Bottom As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmappointmentdialog_Toolbars_Dock_Area_Left As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents _frmappointmentdialog_Toolbars_Dock_Area_Right As Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea
    Friend WithEvents cmdadd As Infragistics.Win.Misc.UltraButton
    ''' <summary>
    ''' These two are UltraCombo grid drop-downs, unlike the UltraComboEditor time lists above, so
    ''' they can show several columns from a bound source.
    ''' </summary>
    Friend WithEvents cmbProject As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents cmbEmployee As Infragistics.Win.UltraWinGrid.UltraCombo
    Friend WithEvents chksendtoBQ As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblemployee As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblactivity As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblproject As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents lblduration As Infragistics.Win.Misc.UltraLabel
    Friend WithEvents chkProjControl As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents chkApprove As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents txtLocation As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents chkEmpControl As Infragistics.Win.UltraWinEditors.UltraCheckEditor
    Friend WithEvents MsgImageList As System.Windows.Forms.ImageList
    Friend WithEvents chkbillable As Infragistics.Win.UltraWinEditors.UltraCheckEditor
#End Region

    ''' <summary>
    ''' Public, so a caller can set or read it directly on the form instance.
    ''' </summary>
    Public MyDataTimecard As String
#Region " Member Variables "

    ''' <summary>
    ''' appointment and calendarInfo start as Nothing. The exception messages below reject three
    ''' cases: a null or disposed Appointment, a null or disposed UltraCalendarInfo, and an
    ''' appointment belonging to a different calendar info.
    ''' </summary>
    Private appointment As Infragistics.Win.UltraWinSchedule.Appointment = Nothing
    Private oldAppointment As Infragistics.Win.UltraWinSchedule.Appointment = Nothing
    Private calendarInfo As Infragistics.Win.UltraWinSchedule.UltraCalendarInfo = Nothing
    Private isExistingAppointment As Boolean = False

    ''' <summary>
    ''' In VB the bound in (199) is the upper index, not a count, so each of these arrays has 200
    ''' slots, indexed 0 through 199.
    ''' </summary>
    Protected aProjectID(199) As String
    Protected aEmployeeID(199) As String
    Protected aActivityID(199) As String
    Protected aSubject(199) As String
    Protected aLocation(199) As String
    Protected aDuration(199) As String
    ''' <summary>
    ''' In DataView RowFilter syntax, LIKE '%' matches any non-null value, so each default filter
    ''' keeps every row whose ID column is set. The paired sort constants order rows by that same
    ''' ID, ascending.
    ''' </summary>
    Protected Const DEFAULT_FILTER As String = "EmployeeID like '%'"
    Protected Const DEFAULT_SORT As String = "EmployeeID ASC"
    Protected Const DEFAULT_FILTERActivity As String = "ActivityID like '%'"
    Protected Const DEFAULT_SORTActivity As String = "ActivityID ASC"
    Protected Const DEFAULT_FILTERProject As String = "ProjectID like '%'"
    Protected Const DEFAULT_SORTProject As String = "ProjectID ASC"

    ''' <summary>
    ''' These are parallel string arrays with upper bound 4, so each has five elements, indexed 0 to
    ''' 4.
    ''' </summary>
    Private fs_Select(4) As String
    Private fs_Where(4) As String
    Private fs_WhereB(4) As String
    Private fs_Orderby(4) As String
    Private fs_From(4) As String
    Private fs_txtDuration As String = ""
    Private fs_BillRate As String
    Private fs_CostRate As String

    ''' <summary>
    ''' Int16 limits each entry to the range -32768 to 32767.
    ''' </summary>
    Protected aDay(199) As Int16
    Private go_oNS As Outlook.NameSpace
    Private go_oFolder As Outlook.MAPIFolder
    ''' <summary>
    ''' These start as String.Empty rather than Nothing, so length checks and comparisons on them
    ''' work before any value is assigned.
    ''' </summary>
    Private fs_StoreID As String = String.Empty
    Private fs_EntryID As String = String.Empty

    ''' <summary>
    ''' Created with the form, so the DataSet exists before any table is loaded into it. The three
    ''' DataViews start as Nothing until assigned.
    ''' </summary>
    Private f_dsCombos As System.Data.DataSet = New System.Data.DataSet()
    Protected dvEmployees As System.Data.DataView
    Protected dvActivity As System.Data.DataView
    Protected dvProject As System.Data.DataView
    Private fbPreventTEs As Boolean
    Private fb_StopatLimit As Boolean
    Private fd_Tax1_Rate As Double
    Private fd_Tax2_Rate As Double
    Private fd_Tax3_Rate As Double
    Private fd_AC_MinHours As Double

#End Region

#Region " Class Constants "

    ''' <summary>
    ''' Shared ReadOnly means one copy serves every dialog instance, fixed once when the type
    ''' initializes.
    ''' </summary>
    Private Shared ReadOnly APPOINTMENT_IN_THE_PAST As String = "This appointment occurs in the past."
    Private Shared ReadOnly APPOINTMENT_CONFLICTS As String = "Conflicts with another appointment on your Calendar."
    Private Shared ReadOnly NULL_APPOINTMENT_EXCEPTION As String = "The dialog cannot be displayed for a null or disposed Appointment object"
    Private Shared ReadOnly NULL_CALENDAR_INFO_EXCEPTION As String = "The dialog cannot be displayed for a null or disposed UltraCalendarInfo object"
    Private Shared ReadOnly NON_ASSOCIATED_CALENDAR_INFO_EXCEPTION As String = "The specified appointment belongs to a different UltraCalendarInfo object than the specified calendarInfo this is not supported."
    Private Shared ReadOnly INVALID_DATE_MESSAGE As String = "You must specify a valid date and/or time. Check your entries in this dialog box to make sure they represent a valid date and/or time."
    Private Shared ReadOnly DELETE_APPOINTMENT_CONFIRMATION As String = "This item has been changed. Are you sure you want to delete it?"
    Private Shared ReadOnly APP_TITLE As String = "Appointment Dialog"
    Private Shared ReadOnly APP_REGISTRY_PATH As String = "Software\Infragistics\frmappointmentdialog"
    Private Shared ReadOnly MAX_LOCATION_LIST_ITEMS As Integer = 5

#End Region

    ''' <summary>
    ''' Calls the Form constructor first, then builds the designer controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

End Class
