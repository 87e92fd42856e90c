' Holds the application's shared state as module-level fields visible to all code in the project.
' This covers form references, time-entry settings, Outlook item and folder handles, connection
' and licensing values, one shared OleDb connection, security flag arrays, and load and sync
' flags. It also declares message box and help constants and two Win32 functions from kernel32. No
' method bodies run here: other code assigns the values, and the few initializers set defaults
' when the module is first used.
Imports System.Data.OleDb

Module gDeclartion

#Region " FORMS"
    ''' <summary>
    ''' These form references stay Nothing until other code creates and assigns the forms, and every
    ''' caller shares the same instance.
    ''' </summary>
    Public objSplash As frmsplash
    Public objSyncFrm As frmSyncPrompt

    Public frm_MainApp As frmMain
    Public frm_PassApp As frmPassword

#End Region

#Region "TIMECARD FORM"

    Public gs_OLDataKey As String
    Public gs_duration As String
    Public fd_TotalTime As Double
    Public fi_TEDateLimit As Integer
    Public fi_TEDateLimitForward As Integer
    Public fiUDRIUrTEs As Short
    Public gb_frmAppLogin As Boolean
#End Region

#Region "timer"
    ''' <summary>
    ''' Outlook interop objects kept between timer ticks; each one is Nothing until assigned.
    ''' </summary>
    Public go_oLitem As Outlook.AppointmentItem
    Public oContactsFolder As Outlook.MAPIFolder
    Public oTasksFolder As Outlook.MAPIFolder
    Public oAppointmentsFolder As Outlook.MAPIFolder
    Public Temp_timer As System.Windows.Forms.Timer

#End Region


#Region "Retrieve Configuration From Registry"

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is assigned or ReDim'd.
    ''' </summary>
    Public gi_TESecurity() As String
    Public gs_Version As String
    Public gs_Major As String
    Public gs_Minor As String
    Public AppPath As String
    Public gs_SecurityOn As String
    Public gi_askforDatafile As Short
    Public ls_licKey As String
    '********Change Here for Connection String*****
    Public gs_DataProvider As String
    ''' <summary>
    ''' Starts as an empty string, so Length and Equals calls work before assignment. The other
    ''' string fields here start as Nothing.
    ''' </summary>
    Public gs_SQLDataBase As String = String.Empty
    Public gl_CursorLocation As String
    Public Fromwizrad As Boolean
    Public gs_DBPwd As String
    Public gs_DBName As String
    Public Restart As Boolean
    Public gs_DBDir As String
    Public gl_ConnectTimeout As Integer
    Public gl_ConnectMode As Integer
    Public Num_of_open_Cn As Short
    Public gs_ConnectString As String
    Public gs_ServerName As String
    Public gs_InitialCatalog As String
    Public gs_DBUserid As String
    Public gs_DBPassword As String
    Public gs_directory As String
    Public gs_TempDBDir As String
    Public gs_Provider As String
    Public gb_fileOK As Boolean
    Public gs_versionNum As String
    Public gs_CoName As String
    Public strFirstBit As String
    Public gl_BQUsers As Integer
    Public gl_NumofEmp As Integer
    Public gi_PassswordCancel As Short
    Public Isloaded_FrmMain As Boolean
    Public gs_Password As String
    Public gi_password_unload As String
    Public gs_TempUserID As String
    Public gs_TempPassword As String
    Public fdbl_TimeIncr As Double
    Public gi_ForceLogin As Integer
    Public gs_TLKey As String
    Public gs_TLKeySQL As String
    Public gs_RegKey As String
    Public gs_ExpDate As String

#End Region

#Region "MESSAGE BOX DECLARATIONS"
    Public Const msgInfoOK As Short = 64

    Public Const msgQYN As Short = 36
    Public Const msgCOK As Short = 16

    Public Const msgCYN As Short = 20

#End Region

#Region "API DEcleration"
    ''' <summary>
    ''' Win32 ANSI call: the caller passes a pre-filled buffer string and its size in nSize, which
    ''' on return holds the name length. A nonzero result means success.
    ''' </summary>
    Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer
#End Region

    ''' <summary>
    ''' Win32 copy: a nonzero bFailIfExists makes the call fail when the target file already exists.
    ''' A zero result means failure.
    ''' </summary>
    Declare Function CopyFile Lib "kernel32" Alias "CopyFileA" (ByVal lpExistingFileName As String, _
    ByVal lpNewFileName As String, _
    ByVal bFailIfExists As Integer) _
    As Integer

    ''' <summary>
    ''' VB array bounds are inclusive, so each of these holds five entries, indexes 0 to 4.
    ''' </summary>
    Private fs_Select(4) As String
    Private fs_Where(4) As String
    Private fs_WhereB(4) As String
    Private fs_Orderby(4) As String
    Private fs_From(4) As String
    ''' <summary>
    ''' Created with no connection string, which must be set before Open.
    ''' </summary>
    Public cnGlobal As New OleDbConnection
    Public gs_UserID As String = String.Empty
    ''' <summary>
    ''' 24 entries, indexes 0 to 23; the contact array below has 6.
    ''' </summary>
    Public gi_TimeEntrySec(23) As Byte
    Public gi_ContactSecuritySettings(5) As Byte

#Region "Help File Start"
    Public gsHelpFilePath As String

    Public Const HELP_CONTEXT As Integer = &H1
    Public Const HELP_FINDER As Integer = &HB
    Public Const HELP_PARTIALKEY As Integer = &H105
#End Region

    Public Const BQASKEY As String = "AS100"

    'Gets filled from regsitry-But now constant as we should not get it corrupted


#Region "Assistant Dns"

    Public AssistantDBConnString As String
#End Region

#Region "MISC"
#Region "required for task constants"
    Public g_filter As Boolean
    Public ld_StaticStartDate As Date 'to store date range selected on task form
    Public ld_staticEndDate As Date 'to store date range selected on task form
#End Region
    Public gs_Taskcriteria As String
    'for vb.contact field mapping
    Public gs_ContactFieldMap As String
    Public gs_AutoUpdateFolder As String
    Public gb_CancelPressed As Boolean
    Public gs_DefaultGENVAC As String
    Public gs_DefaultGENSICK As String
    Public gs_DefaultGENCOMP As String
    Public gs_DefaultGENHOL As String
    Public IGNORE_OTRatesFor_COMP_VAC_SICK_HOL As Boolean
#End Region

#Region "BQInstrument"
    Public gs_loggedUser As String
    Public gb_Supress As Boolean

    Public objBQInstrumentGlobal As BQInstrument100.clsInstrument
#End Region

    Public gi_FRMTIMECARD_SSTIMEINCR As Integer
    Public gi_duration As Single


#Region "Added for BQTimelock"
    'Needed to determine whether to write undocumented reg keys or not when there is no SQL sever
    Public gb_DatabaseFound As Boolean = True
    Public gs_checksplash As Boolean = True
    Public AllowZeroHourTE As Boolean = True
    Public EvalTEBillableOnly As Boolean = True

#Region "Needed to save Custom labels of Datamanager entity"
    ''' <summary>
    ''' A bound of 1 gives two labels and a bound of 2 gives three.
    ''' </summary>
    Public gs_Company_CusLabels(1) As String
    Public gs_Client_CusLabels(1) As String
    Public gs_Project_CusLabels(2) As String
    Public gs_Employee_CusLabels(2) As String
    Public gs_Vendor_CusLabels(1) As String
    Public gs_ActivityCode_CusLabels(1) As String

#End Region

#Region "To Control multiple syncs,loading of settings"
    Public IsFrmSyncLoaded As Boolean = False
    Public IsLoaded_Task As Boolean = False
    Public IsLoaded_Appointment As Boolean = False
    Public IsLoaded_Contacts As Boolean = False
#End Region

#Region "To save and read choices from datamanager in contact sync"
    ''' <summary>
    ''' Created when the module starts, so callers can Add without checking for Nothing.
    ''' </summary>
    Public al_EmpVenContactSettings As New ArrayList
    Public al_ClientContactSettings As New ArrayList
    Public al_ProjectContactSettings As New ArrayList
#End Region

    Public gb_Today As Boolean = False

#Region "Add login window to Time Entry form"
    Public gb_AllowAddedAppt As Boolean = True
    Public LoginSucess As Boolean = False
#End Region

#End Region

    ''' <summary>
    ''' The values are set explicitly, so stored or compared numbers stay the same if the members
    ''' are reordered.
    ''' </summary>
    Public Enum MSApplications As Integer
        WORD = 0
        ACCESS = 1
        EXCEL = 2
        OUTLOOK = 3
    End Enum

End Module
