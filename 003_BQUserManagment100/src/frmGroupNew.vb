' Shows a dialog that creates a new group and can base it on an existing group picked from a grid
' combo. The caller sets the GenTable data set, the group table name, the ID and description
' column names and the screen position before the form loads, and Load uses them to fill the combo
' and size the text boxes. OK checks the ID against GenTable, ff_AddNewGroup inserts the row into
' the database and mirrors it into GenTable, and the result is then pushed into frmGrouping.
' Leaving the ID box checks vendor and employee IDs against the database. A shared DefInstance
' holds one live form, and the Closed handler clears it.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Windows.Forms.Application
Public Class frmGroupNew
    Inherits System.Windows.Forms.Form

    ' 4/15/98
    Dim ComboText As String
    ''' <summary>
    ''' Appended to the executable's folder in cmdHelp_Click, so it must begin with a path
    ''' separator.
    ''' </summary>
    Public gsHelpFilePath As String
    ''' <summary>
    ''' Help topic used only for the EMPLOYEE grouping type.
    ''' </summary>
    Public gs_NewGroupHelpMapID As Integer
    ''' <summary>
    ''' Name of the ID column, used as a column name in the GenTable filter, the insert row and the
    ''' MaxLength lookup.
    ''' </summary>
    Private _GroupID As String
    ''' <summary>
    ''' Name of the database table that ff_AddNewGroup inserts into.
    ''' </summary>
    Private _Group As String
    Private _desc As String
    ''' <summary>
    ''' Shared across instances; while it is True, DefInstance returns Nothing.
    ''' </summary>
    Private Shared _NoRecords As Boolean = False

    Private _dataSource As DataSet
    Private _dataAdapter As OleDbDataAdapter

    Private _top As Integer
    Private _left As Integer

    ''' <summary>
    ''' Instance returned by DefInstance, cleared by the Closed handler so the next access builds a
    ''' fresh form.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmGroupNew
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        subInitializeForm()
    End Sub

    Public Shared Property DefInstance() As frmGroupNew
        Get
            ' A new form is built when none exists or the last one was disposed, so callers never
            ' get a closed form back.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmGroupNew()
                m_InitializingDefInstance = False
            End If
            ' Even a newly built form is discarded here when _NoRecords is set, so callers must
            ' handle Nothing.
            If _NoRecords Then
                m_vb6FormDefInstance = Nothing
                DefInstance = m_vb6FormDefInstance
            Else
                DefInstance = m_vb6FormDefInstance
            End If
        End Get
        Set(ByVal Value As frmGroupNew)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub cmdOK_Click()

        Dim dr As DataRow()
        Dim valid As Boolean

        'if enter is pressed in the ID box, move on to the name box
        If Me.ActiveControl Is txtNewID Then
            txtNewName.Focus()
        End If

        ' If focus is still on the ID box after the move above, for instance because
        ' txtNewID_Leave cleared a duplicate and refocused it, the save is abandoned.
        If Me.ActiveControl Is txtNewID Then

            Exit Sub

        End If

        If txtNewID.Text.Trim = "" Then
            MessageBox.Show("The Group ID field cannot be blank.", _
              "VelroVio", _
              MessageBoxButtons.OK, _
              MessageBoxIcon.Exclamation)
            txtNewID.Focus()
            Exit Sub

        End If


        ' The reserved entry text is rejected and the box is cleared before any database work.
        If txtNewID.Text.Trim = "_Add New ..." Then
            MessageBox.Show("'Add New ...' is a reserved word for VelroVio", _
              "VelroVio", _
              MessageBoxButtons.OK, _
              MessageBoxIcon.Information)
            txtNewID.Text = ""
            txtNewID.Focus()
            Exit Sub

        End If

        Try

            ' The filter compares the ID column with the upper-cased, cleaned ID, so a typed "ab1"
            ' matches an existing "AB1". Quotes are embedded directly, which is one reason
            ' txtNewID_KeyPress blocks apostrophes.
            dr = _dataSource.Tables("GenTable").Select(GroupID.Trim & "='" & gf_CleanString(txtNewID.Text.ToUpper.Trim) & "'")

            If dr.Length > 0 Then ' a group with this ID already exists

                MessageBox.Show("You have entered a duplicate Group ID.  The Group ID you enter must be unique.", _
                  "VelroVio", _
                  MessageBoxButtons.OK, _
                  MessageBoxIcon.Exclamation)

                txtNewID.Focus()
                dr = Nothing
                Exit Sub
            End If
            dr = Nothing

            ' Any exception thrown inside ff_AddNewGroup skips the rest of this block and goes to
            ' the Catch below, leaving the form open.
            valid = ff_AddNewGroup()

            If valid Then
                ' A checked Based On box with an empty combo is unchecked, so the group is treated
                ' as a plain new group below.
                If chkBasedOn.CheckState = System.Windows.Forms.CheckState.Checked Then
                    If cmbGroupBasedon.Text.Trim = "" Then
                        chkBasedOn.CheckState = System.Windows.Forms.CheckState.Unchecked
                    End If
                End If

                With frmGrouping.DefInstance
                    ' The previously selected ID is saved before frmGrouping's combo is moved to
                    ' the new ID.
                    .fs_LastID = .cmbGroupID.Value
                    .cmbGroupID.Value = txtNewID.Text
                    .txtGroupName.Text = txtNewName.Text

                    Select Case chkBasedOn.CheckState

                        Case System.Windows.Forms.CheckState.Unchecked

                            ' The last combo row is selected on the premise that the new group was
                            ' appended at the end.
                            .cmbGroupID.Rows(frmGrouping.DefInstance.cmbGroupID.Rows.Count - 1).Selected = True

                            .cmbGroupID.Value = txtNewID.Text

                            .fp_GetInfo()
                            .fs_LastID = frmGrouping.DefInstance.cmbGroupID.Text

                        Case System.Windows.Forms.CheckState.Checked

                            ' The global connection is prepared before the clone, as
                            ' ff_AddNewGroup does before its database work.
                            gp_cnGlobal(True)
                            .fp_CloneGroup()
                            .fp_GetInfo()

                    End Select
                End With
            Else
                MessageBox.Show("An error has occurred.  The new group was not created.", _
                  "VelroVio", _
                  MessageBoxButtons.OK, _
                  MessageBoxIcon.Error)
            End If

            ' The inputs are reset and the form closes whether or not ff_AddNewGroup returned
            ' True.
            txtNewID.Text = ""
            txtNewName.Text = ""
            cmbGroupBasedon.Text = ""
            chkBasedOn.CheckState = System.Windows.Forms.CheckState.Unchecked
            Me.Close()

        Catch SQLExcept As Exception
            MessageBox.Show("An error has occurred.  The new group was not created." & vbCrLf & SQLExcept.Message, "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The cursor is reset on every path, including the error path.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    Public Property TextOfCombo() As String
        Get
            Return ComboText
        End Get
        Set(ByVal Value As String)
            ComboText = Value
        End Set
    End Property

    Public Property GroupID() As String
        Get
            Return _GroupID
        End Get
        Set(ByVal Value As String)
            _GroupID = Value
        End Set
    End Property

    Public Property Group() As String
        Get
            Return _Group
        End Get
        Set(ByVal Value As String)
            _Group = Value
        End Set
    End Property

    Public Property GroupDesc() As String
        Get
            Return _desc
        End Get
        Set(ByVal Value As String)
            _desc = Value
        End Set
    End Property

    Public Property dataSource() As DataSet
        Get
            Return _dataSource
        End Get
        Set(ByVal Value As DataSet)
            _dataSource = Value
        End Set
    End Property

    Public Property dataAdapter() As OleDbDataAdapter
        Get
            Return _dataAdapter
        End Get
        Set(ByVal Value As OleDbDataAdapter)
            _dataAdapter = Value
        End Set
    End Property

    Public Property dialogTop() As Integer
        Get
            Return _top
        End Get
        Set(ByVal Value As Integer)
            _top = Value
        End Set
    End Property

    Public Property dialogLeft() As Integer
        Get
            Return _left
        End Get
        Set(ByVal Value As Integer)
            _left = Value
        End Set
    End Property

    Private Sub frmGroupNew_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        txtNewID.Focus()
        ' 4/15/98
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

        ' With no existing groups there is nothing to base a new group on, so both Based On
        ' controls are disabled.
        If _dataSource.Tables("GenTable").Rows.Count > 0 Then

            cmbGroupBasedon.Enabled = True
            chkBasedOn.Enabled = True

            cmbGroupBasedon.DataSource = _dataSource.Tables("GenTable")

            ' Header captions assume GenTable's first two columns are the ID and the name,
            ' matching the two values ff_AddNewGroup writes.
            cmbGroupBasedon.DisplayLayout.Bands(0).Columns(0).Header.Caption = "ID"
            cmbGroupBasedon.DisplayLayout.Bands(0).Columns(1).Header.Caption = "Name"
        Else
            cmbGroupBasedon.Enabled = False
            chkBasedOn.Enabled = False
        End If

        'sets max text length based on database setup
        txtNewID.MaxLength = _dataSource.Tables("GenTable").Columns(_GroupID).MaxLength
        txtNewName.MaxLength = _dataSource.Tables("GenTable").Columns(GroupDesc).MaxLength

        ' The position comes from dialogTop and dialogLeft, which the caller sets before showing
        ' the form.
        Me.Left = _left
        Me.Top = _top

    End Sub

    ''' <summary>
    ''' Has no Handles clause and is reached only through TB_ToolClick.
    ''' </summary>
    Private Sub cmdCancel_Click()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Returns a Boolean in an Object. It is False until the last step, but failures raise
    ''' exceptions rather than returning False, and cmdOK_Click catches them.
    ''' </summary>
    Public Function ff_AddNewGroup() As Object

        'Declare all variables
        Dim NewGroupDataTable As DataTable
        Dim NewGroupNewRow As DataRow
        Dim NewComboNewRow As DataRow
        Dim CmdBuilder As OleDbCommandBuilder

        ff_AddNewGroup = False
        NewGroupDataTable = New DataTable
        NewGroupNewRow = NewGroupDataTable.NewRow

        Dim ID As String

        gp_cnGlobal(True)

        ' 4/17/98 - .Fill(NewGroupDataTable) is only needed for the Update structure

        _dataAdapter = New OleDbDataAdapter("SELECT * FROM " + _Group + " WHERE 1=3;", cnGlobal)
        CmdBuilder = New OleDbCommandBuilder(_dataAdapter)
        _dataAdapter.Fill(NewGroupDataTable)

        ID = gf_CleanString(txtNewID.Text.Trim)

        NewGroupNewRow(_GroupID) = ID

        If txtNewName.Text.Trim = "" Then
            ' A blank name is stored as a database null, while the GenTable copy below gets the
            ' cleaned empty string.
            NewGroupNewRow(_desc) = DBNull.Value
        Else
            NewGroupNewRow(_desc) = gf_CleanString(txtNewName.Text.Trim)
        End If

        ' IsVendorGroup is -1 for VENDOR and 0 for EMPLOYEE, and it is left unset for any other
        ' grouping type.
        If gs_GroupingType = "VENDOR" Then
            NewGroupNewRow.Item("IsVendorGroup") = -1
        ElseIf gs_GroupingType = "EMPLOYEE" Then
            NewGroupNewRow.Item("IsVendorGroup") = 0
        End If

        NewGroupDataTable.Rows.Add(NewGroupNewRow)

        ' Update sends the single added row as an INSERT built by CmdBuilder.
        _dataAdapter.Update(NewGroupDataTable)

        NewGroupNewRow = Nothing

        ' The row is mirrored into GenTable, so the duplicate check in cmdOK_Click and the Based
        ' On combo see the new group without a reload.
        NewComboNewRow = _dataSource.Tables("GenTable").NewRow

        NewComboNewRow(0) = gf_CleanString(txtNewID.Text.Trim)
        NewComboNewRow(1) = gf_CleanString(txtNewName.Text.Trim)

        _dataSource.Tables("GenTable").Rows.Add(NewComboNewRow)

        CmdBuilder.Dispose()
        _dataAdapter.Dispose()

        ff_AddNewGroup = True

    End Function

    Private Sub txtNewID_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNewID.Leave
        '*************************************************************************************************
        'Purpose:   Checks the values of the ID field to ensure that they are unique.
        'Inputs:    none
        'Returns:   Nothing
        'Assumes:   Nothing
        'Effects:   Nothing

        'Notes:
        '1/4/2005 (vupop00003821)
        '*************************************************************************************************
        Dim intIDCount As Integer
        Dim cmd As OleDbCommand

        ' Vendor and employee groups share the EmployeeGroup table, so an ID used by either type
        ' is rejected for both.
        If gs_GroupingType = "VENDOR" Or gs_GroupingType = "EMPLOYEE" Then

            txtNewID.Text = txtNewID.Text.Trim

            Try

                If txtNewID.Text = "" Or IsDBNull(txtNewID.Text) Then
                    Exit Sub
                End If

                cmd = New OleDbCommand

                gp_cnGlobal(True)

                txtNewID.Text = txtNewID.Text.Trim

                With cmd
                    .Connection = cnGlobal
                    .CommandType = CommandType.Text
                    ' The timeout is read from the registry and defaults to 90 seconds.
                    .CommandTimeout = CType(gf_GetRegSetting("BQ100", "GENERAL", "CommandTimeOut", "90"), Integer)
                    .CommandText = "SELECT COUNT(EGID) FROM EmployeeGroup WHERE EGID = ?;"
                    ' OleDb binds parameters by position to each ?, so the name given here is not
                    ' used for matching.
                    .Parameters.AddWithValue("EGID", txtNewID.Text)
                End With

                intIDCount = CInt(cmd.ExecuteScalar())

                ' On a duplicate, the ID box is cleared and refocused, which cmdOK_Click then
                ' detects and stops on.
                If intIDCount > 0 Then
                    MessageBox.Show("Employee or Vendor Group ID with same ID already exists!" & vbCrLf & "Please use different Group ID", _
                      "VelroVio", _
                      MessageBoxButtons.OK, _
                      MessageBoxIcon.Exclamation)
                    txtNewID.Text = ""
                    txtNewID.Focus()
                End If

                cmd.Dispose()
                cmd = Nothing


            Catch SQLExcept As Exception
                MessageBox.Show(SQLExcept.Message, "VelroVio", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub cmbGroupBasedon_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbGroupBasedon.InitializeLayout

        ' 4/15/98
        Dim i As Short


        ' Turn on all color settings for Combo Box

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)

        ' The first column is as wide as the combo, the second is 200, and every column from index
        ' 2 on is hidden, so the dropdown shows only the ID and the name.
        With e.Layout.Bands(0)

            .Columns(0).Width = cmbGroupBasedon.Width
            .Columns(1).Width = 200

        End With

        For i = 2 To e.Layout.Bands(0).Columns.Count - 1
            e.Layout.Bands(0).Columns(i).Hidden = True
        Next i

    End Sub

    Private Sub cmbGroupBasedon_AfterCloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGroupBasedon.AfterCloseUp
        '*************************************************************************************************
        'Purpose:   Sets the Based On check box if a group is selected from the combo.
        'Inputs:    None
        'Returns:   Nothing
        'Assumes:   Nothing
        'Effects:   Nothing

        'Notes:
        '8/25/2004 (vupop00003706) -  created
        '*************************************************************************************************
        If Me.cmbGroupBasedon.Rows.Count > 0 Then
            ' Picking a group checks Based On. Clearing the combo does not uncheck it, but
            ' cmdOK_Click handles an empty combo.
            If cmbGroupBasedon.Text <> "" Then
                chkBasedOn.CheckState = System.Windows.Forms.CheckState.Checked
            End If
        End If
    End Sub

    Private Sub cmbGroupBasedon_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbGroupBasedon.KeyDown
        Call gp_ddkeyup(e, Me.cmbGroupBasedon, True)
    End Sub

    Private Sub frmGroupNew_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        ' Clearing the shared instance lets DefInstance build a new form next time.
        frmGroupNew.DefInstance = Nothing

        ' 5/23/00
        Call gf_SaveRegSetting("BQ100", Me.Name, "DockedPosition", Me.TB.Toolbars(0).DockedPosition)

    End Sub

    Private Sub cmdHelp_Click()
        On Error GoTo cmdHelp_Click_Error

        Dim sInAppName As String
        Dim sPath As String
        Dim sHelpFile As String


        sPath = System.Windows.Forms.Application.ExecutablePath
        ' Keeps the executable's folder without its trailing separator, for example
        ' "...\App\bq.exe" gives "...\App".
        sInAppName = sPath.Substring(0, System.Windows.Forms.Application.ExecutablePath.LastIndexOfAny("\/".ToCharArray))
        sHelpFile = sInAppName & gsHelpFilePath

        ' EMPLOYEE uses the configurable topic and the other listed types use fixed topic IDs. An
        ' unlisted grouping type shows no help.
        Select Case gs_GroupingType

            Case "EMPLOYEE"
                System.Windows.Forms.Help.ShowHelp(ActiveControl, sHelpFile, HelpNavigator.TopicId, gs_NewGroupHelpMapID.ToString)

            Case "CLIENT"
                System.Windows.Forms.Help.ShowHelp(ActiveControl, sHelpFile, HelpNavigator.TopicId, "37")

            Case "PROJECT"
                System.Windows.Forms.Help.ShowHelp(ActiveControl, sHelpFile, HelpNavigator.TopicId, "50")

            Case "ACTIVITY"
                System.Windows.Forms.Help.ShowHelp(ActiveControl, sHelpFile, HelpNavigator.TopicId, "33")

            Case "EXPENSE"
                System.Windows.Forms.Help.ShowHelp(ActiveControl, sHelpFile, HelpNavigator.TopicId, "34")

            Case "VENDOR"
                System.Windows.Forms.Help.ShowHelp(ActiveControl, sHelpFile, HelpNavigator.TopicId, "187")

        End Select

        Exit Sub

cmdHelp_Click_Error:
        gp_ErrHandler(CStr(Err.Number), ErrorToString(Err.Number), "frmGrouping_cmdhelp_Click()")

    End Sub

    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick

        ' OK, Cancel and Help are reached only through these toolbar keys.
        Select Case e.Tool.Key

            Case "kHelp"
                Call cmdHelp_Click()
            Case "kCancel"
                cmdCancel_Click()
            Case "kOK"
                Call cmdOK_Click()

        End Select

    End Sub

    Private Sub txtNewID_KeyPress(ByVal eventSender As System.Object, _
                              ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) _
                              Handles txtNewID.KeyPress

        ' Character codes 39 and 44 are the apostrophe and the comma. These and ^, %, & and ; are
        ' discarded as they are typed.
        If Asc(eventArgs.KeyChar) = 39 Or Asc(eventArgs.KeyChar) = 44 _
            Or eventArgs.KeyChar = "^" _
            Or eventArgs.KeyChar = "%" _
            Or eventArgs.KeyChar = "&" _
            Or eventArgs.KeyChar = ";" _
            Then
            eventArgs.Handled = True

        End If

    End Sub

    Private Sub subInitializeForm()

        Dim sKey As Object

        sKey = gf_GetRegSetting("BQ100", Me.Name, "DockedPosition", "0")
        ' A stored value of "1" docks the toolbar at the bottom, and any other value keeps the
        ' designer position.
        If sKey = "1" Then
            Me.TB.Toolbars(0).DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom
        End If

    End Sub

    Private Sub txtNewID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtNewID.TextChanged

    End Sub

End Class
