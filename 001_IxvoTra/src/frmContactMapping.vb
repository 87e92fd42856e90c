''' <summary>
''' Lets the user pick, for one of three contact groups, which contact fields map to address,
''' street, phone, fax, email and related values. The global gs_ContactFieldMap selects the group:
''' "Employee"/"Vendor", "Client"/"Client Contact", or "Project". Load shows only that group's box
''' and fills its combo boxes from the stored ContactSettings values when that mode's remember flag
''' is "1", or from fixed defaults otherwise. btnApply_Click pushes the combo texts into the
''' matching shared gDeclartion list, then either stores them or resets the stored values to those
''' same defaults, depending on the remember checkbox. FormClosing compares the combos with the
''' stored values and offers to run Apply when they differ. Load and FormClosed bracket the form's
''' life with usage-tracking calls keyed by the form name, and a shared DefInstance property
''' supplies one reusable form instance.
''' </summary>
Public Class frmContactMapping

    ''' <summary>
    ''' Backing field for DefInstance; it is Nothing until the first read and is replaced whenever
    ''' the form it holds has been disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As frmContactMapping
    ''' <summary>
    ''' True only while the DefInstance getter is constructing a new form, False at every other
    ''' time.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns the one shared form, building a new one on first access or after the previous one
    ''' was closed and disposed, so a read never hands back a disposed form. The setter replaces it
    ''' outright, and assigning Nothing makes the next read create a fresh instance.
    ''' </summary>
    Public Shared Property DefInstance() As frmContactMapping
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmContactMapping()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmContactMapping)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Ends the usage tracking that Load started under the same form name; it is skipped when no
    ''' tracker object exists, so closing does not depend on the tracker.
    ''' </summary>
    Private Sub frmContactMapping_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If gDeclartion.objBQInstrumentGlobal IsNot Nothing Then
            gDeclartion.objBQInstrumentGlobal.EndUsageTrack(Me.Name)
        End If
    End Sub

    ''' <summary>
    ''' Detects edits that differ from the stored settings and offers to save them before the form
    ''' goes. Because it returns early when the remember box is unchecked, every comparison below
    ''' runs with the box checked. The close is never cancelled: whatever the answer, the form still
    ''' closes.
    ''' </summary>
    Private Sub frmContactMapping_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Any exception raised in the checks, such as CBool meeting stored text it cannot convert,
        ' is caught and discarded, so the form then closes without a prompt.
        Try

            Dim sAppName As String
            Dim sSection As String
            Dim sKey As String
            Dim Unsaved As Boolean
            Dim sResult As Boolean

            ' Unchecked means nothing is meant to persist, so there is nothing to compare and no
            ' prompt is shown.
            If chkRemContactFMSetings.CheckState = CheckState.Unchecked Then
                Exit Sub
            End If

            Unsaved = False
            sResult = False

            ' Only the branch for the current mode runs; a mode string matching none of the three
            ' leaves Unsaved False and skips the prompt.
            If gs_ContactFieldMap = "Employee" Or gs_ContactFieldMap = "Vendor" Then

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemEmployeeContactSetings"

                ' An empty stored flag counts as False; otherwise CBool converts the stored text,
                ' so "1" gives True and "0" gives False.
                If gf_GetfromReg(sAppName, sKey) = "" Then
                    sResult = False
                Else
                    sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                    sKey = "RemEmployeeContactSetings"
                    sResult = CBool(gf_GetfromReg(sAppName, sKey))
                End If

                ' Example: with the box checked and the stored flag empty, sResult is False, so
                ' this mismatch marks the form unsaved even if every combo equals its stored text.
                If Not (Me.chkRemContactFMSetings.Checked = sResult) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenEmailResource"
                ' Each combo text is compared with its stored value as a plain string. After a
                ' checked Apply the two match, so closing straight afterwards raises no prompt.
                ' One mismatch is enough, because later matches never clear Unsaved.
                If Not Me.cmbEmpVenEmailResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenPhoneResource"
                If Not Me.cmbEmpVenPhoneResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenStreetResource"
                If Not Me.cmbEmpVenStreetResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenAddressResource"
                If Not Me.cmbEmpVenAddressResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenFaxResource"
                If Not Me.cmbEmpVenFaxResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If


            ElseIf gs_ContactFieldMap = "Client" Or gs_ContactFieldMap = "Client Contact" Then

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemCliCliConContactSetings"

                ' For the client modes an empty stored flag leaves sResult at the False assigned
                ' before the branch, giving the same outcome as the employee branch.
                If gf_GetfromReg(sAppName, sKey) = "" Then
                    Unsaved = False
                Else
                    sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                    sKey = "RemCliCliConContactSetings"
                    sResult = CBool(gf_GetfromReg(sAppName, sKey))
                End If

                If Not Me.chkRemContactFMSetings.Checked = sResult Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliEmailResource"
                If Not Me.cmbCliEmailResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliPhoneResource"
                If Not Me.cmbCliPhoneResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliStreetResource"
                If Not Me.cmbCliStreetResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliAddressResource"
                If Not Me.cmbCliAddressResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliFaxResource"
                If Not Me.cmbCliFaxResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                ' Company is compared as well; it exists only in the client group.
                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCompany"
                If Not Me.cmbCompany.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

            ElseIf gs_ContactFieldMap = "Project" Then
                gs_ContactFieldMap = "Project"

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemProjectContactSetings"

                ' Same empty-flag handling as the client branch: sResult stays False.
                If gf_GetfromReg(sAppName, sKey) = "" Then
                    Unsaved = False
                Else
                    sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                    sKey = "RemProjectContactSetings"
                    sResult = CBool(gf_GetfromReg(sAppName, sKey))
                End If

                If Not Me.chkRemContactFMSetings.Checked = sResult Then
                    Unsaved = True
                End If

                ' Project mode compares street, address, description and project type; it has no
                ' phone, fax or email mapping.
                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjStreetResource"
                If Not Me.cmbProjStreetResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjAddressResource"
                If Not Me.cmbProjAddressResource.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbDescription"
                If Not Me.cmbDescription.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                sAppName = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjectType"
                If Not Me.cmbProjectType.Text = gf_GetfromReg(sAppName, sKey) Then
                    Unsaved = True
                End If

                ' Selects the project option on the main form whenever a close reaches this
                ' branch, before any prompt. Because of the early exit, this happens only when the
                ' remember box is checked.
                My.Forms.frmMain.OptProject.Checked = True
            End If

            If Unsaved = True Then
                If MessageBox.Show("Some changes you made are unsaved, do you want to save these changes now?", "VelroVio Assistant 2009", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    ' Runs the same code as the Apply button; that handler reads only the form's
                    ' controls, so Nothing is passed for sender and event arguments. The box is
                    ' checked at this point, so Apply takes its storing path.
                    Call btnApply_Click(Nothing, Nothing)
                End If
            End If
        Catch ex As System.Exception


        End Try
    End Sub

    ''' <summary>
    ''' Captions the group boxes and labels from the first custom label of each entity, shows the
    ''' group for the current mode, and fills its combos from storage or defaults. The remember
    ''' checkbox state comes from the mode's stored flag, and usage tracking starts last, paired
    ''' with the FormClosed handler.
    ''' </summary>
    Private Sub frmContactMapping_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Captions use element 0 of each custom label array; with labels "Staff" and "Supplier",
        ' for example, the first group reads "Staff/Supplier Field Mapping".
        grp_EmpVendor.Text = gDeclartion.gs_Employee_CusLabels(0) & "/" & gDeclartion.gs_Vendor_CusLabels(0) & " Field Mapping"
        grp_Cli_clicon.Text = gDeclartion.gs_Client_CusLabels(0) & "/" & gDeclartion.gs_Client_CusLabels(0) & " Contact Field Mapping"
        grp_project.Text = gDeclartion.gs_Project_CusLabels(0) & " Field Mapping"
        Label21.Text = gDeclartion.gs_Client_CusLabels(0) & " " & gDeclartion.gs_Company_CusLabels(0) & " :"
        Label22.Text = gDeclartion.gs_Project_CusLabels(0) & " Description :"
        Label23.Text = "Default " & gDeclartion.gs_Project_CusLabels(0) & " Type :"
        Me.Refresh()

        Dim sAppName As String
        Dim sSection As String
        Dim sKey As String
        Dim sResult As String

        ' Exactly one of the three group boxes is made visible and brought to front; if the mode
        ' string matches none of them, the groups and the checkbox keep their designer state.
        If gs_ContactFieldMap = "Employee" Or gs_ContactFieldMap = "Vendor" Then

            Me.grp_EmpVendor.Visible = True
            Me.grp_EmpVendor.BringToFront()

            Me.grp_Cli_clicon.Visible = False
            Me.grp_project.Visible = False

            sSection = "Software\BRINOMEX\AS100\ContactSettings"
            sKey = "RemEmployeeContactSetings"
            sResult = gf_GetfromReg(sSection, sKey)

            ' Assigning the integer 0 to the String variable stores "0", so an unset flag behaves
            ' as not remembered.
            If sResult = "" Then
                sResult = 0
            End If

            ' Stored values are used only when the flag is exactly "1"; any other text falls
            ' through to the defaults.
            If sResult = "1" Then
                cmbEmpVenEmailResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbEmpVenEmailResource")
                cmbEmpVenPhoneResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbEmpVenPhoneResource")
                cmbEmpVenStreetResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbEmpVenStreetResource")
                cmbEmpVenAddressResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbEmpVenAddressResource")
                cmbEmpVenFaxResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbEmpVenFaxResource")
            Else
                ' These defaults match the texts btnApply_Click writes back when the box is
                ' unchecked; change both places together so that a reset and a fresh load agree.
                cmbEmpVenEmailResource.Text = "E-Mail"
                cmbEmpVenPhoneResource.Text = "Home"
                cmbEmpVenStreetResource.Text = "Street1"
                cmbEmpVenAddressResource.Text = "Home"
                cmbEmpVenFaxResource.Text = "Home Fax"
            End If

            ' CInt turns "1" into CheckState.Checked and "0" into CheckState.Unchecked, so the
            ' checkbox mirrors the stored remember flag.
            chkRemContactFMSetings.CheckState = CInt(sResult)

        ElseIf gs_ContactFieldMap = "Client" Or gs_ContactFieldMap = "Client Contact" Then

            Me.grp_Cli_clicon.Visible = True
            Me.grp_Cli_clicon.BringToFront()
            Me.grp_project.Visible = False
            Me.grp_EmpVendor.Visible = False

            sSection = "Software\BRINOMEX\AS100\ContactSettings"
            sKey = "RemCliCliConContactSetings"
            sResult = gf_GetfromReg(sSection, sKey)

            If sResult = "" Then
                sResult = 0
            End If

            If sResult = "1" Then
                cmbCliEmailResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCliEmailResource")
                cmbCliPhoneResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCliPhoneResource")
                cmbCliStreetResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCliStreetResource")
                cmbCliAddressResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCliAddressResource")
                cmbCliFaxResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCliFaxResource")
                cmbCompany.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbCompany")
            Else
                ' Client defaults, mirrored by the unchecked branch of btnApply_Click, including
                ' "Company" for the company mapping.
                cmbCliEmailResource.Text = "E-Mail"
                cmbCliPhoneResource.Text = "Business Phone"
                cmbCliStreetResource.Text = "Street1"
                cmbCliAddressResource.Text = "Business"
                cmbCliFaxResource.Text = "Business Fax"
                cmbCompany.Text = "Company"
            End If

            chkRemContactFMSetings.CheckState = CInt(sResult)

        ElseIf gs_ContactFieldMap = "Project" Then

            Me.grp_project.Visible = True
            Me.grp_project.BringToFront()
            Me.grp_Cli_clicon.Visible = False
            Me.grp_EmpVendor.Visible = False

            sSection = "Software\BRINOMEX\AS100\ContactSettings"
            sKey = "RemProjectContactSetings"
            sResult = gf_GetfromReg(sSection, sKey)

            If sResult = "" Then
                sResult = 0
            End If

            If sResult = "1" Then
                cmbProjStreetResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbProjStreetResource")
                cmbProjAddressResource.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbProjAddressResource")
                cmbDescription.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbDescription")
                cmbProjectType.Text = gf_GetfromReg("Software\BRINOMEX\AS100\ContactSettings", "cmbProjectType")
            Else
                ' Project defaults, mirrored by the unchecked branch of btnApply_Click.
                cmbProjStreetResource.Text = "Street1"
                cmbProjAddressResource.Text = "Business"
                cmbDescription.Text = "Company"
                cmbProjectType.Text = "Hourly"
            End If

            ' Assigns the string flag straight to CheckState through Visual Basic's implicit
            ' conversion: "1" checks the box and "0" leaves it clear.
            chkRemContactFMSetings.CheckState = sResult

        End If

        sResult = vbNullString

        ' Starts usage tracking under the form name; FormClosed ends it under the same name.
        If Not gDeclartion.objBQInstrumentGlobal Is Nothing Then
            gDeclartion.objBQInstrumentGlobal.StartUsageTrack(Me.Name)
        End If
    End Sub

    ''' <summary>
    ''' Closing here raises FormClosing, which may prompt to save unsaved changes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' Opens help for this form through the shared help routine, passing the form itself.
        Call gp_ShowHelp(10, Me)
    End Sub

    ''' <summary>
    ''' Applies the current mode's combo choices. With the remember box checked, it stores every
    ''' combo text plus the mode's remember flag "1", then inserts the values into the mode's shared
    ''' list. With it unchecked, it still inserts the current values into the list for use now. It
    ''' then rewrites the stored values to the defaults Load uses and sets the flag to "0", so the
    ''' next load shows defaults.
    ''' </summary>
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        Dim sAppName As String
        Dim sSection As String
        Dim sKey As String

        ' Only Checked takes the storing path; an Indeterminate state takes the reset path along
        ' with Unchecked.
        If chkRemContactFMSetings.CheckState = CheckState.Checked Then
            sSection = "Software\BRINOMEX\AS100\ContactSettings"
            ' This common key is written for every mode and is separate from the per-mode flags
            ' that Load and FormClosing read.
            sKey = "chkRemContactFMSetings"
            sAppName = "1"
            gp_WritetoReg(sSection, sKey, sAppName)

            If gs_ContactFieldMap = "Employee" Or gs_ContactFieldMap = "Vendor" Then

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenEmailResource"
                ' Stores the combo text as it stands, including an empty string. Load would then
                ' show that empty text, since it uses stored values whenever the mode's flag is
                ' "1".
                sAppName = Me.cmbEmpVenEmailResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbEmpVenEmailResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenPhoneResource"
                sAppName = Me.cmbEmpVenPhoneResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbEmpVenPhoneResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenStreetResource"
                sAppName = Me.cmbEmpVenStreetResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbEmpVenStreetResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenAddressResource"
                sAppName = Me.cmbEmpVenAddressResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbEmpVenAddressResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenFaxResource"
                sAppName = Me.cmbEmpVenFaxResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbEmpVenFaxResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemEmployeeContactSetings"
                sAppName = "1"
                ' The per-mode flag is written after the combo values, and it is the flag Load
                ' tests before using them.
                gp_WritetoReg(sSection, sKey, sAppName)

                ' Insert puts the five values at the front of the shared list in the order
                ' address, street, phone, fax, email, shifting any existing entries back by five.
                ' Indexes 0 to 4 thus hold the newest choices.
                gDeclartion.al_EmpVenContactSettings.Insert(0, Me.cmbEmpVenAddressResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(1, Me.cmbEmpVenStreetResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(2, Me.cmbEmpVenPhoneResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(3, Me.cmbEmpVenFaxResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(4, Me.cmbEmpVenEmailResource.Text)


            ElseIf gs_ContactFieldMap = "Client" Or gs_ContactFieldMap = "Client Contact" Then
                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliEmailResource"
                sAppName = Me.cmbCliEmailResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbCliEmailResource.Text = sAppName


                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliPhoneResource"
                sAppName = Me.cmbCliPhoneResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbCliPhoneResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliStreetResource"
                sAppName = Me.cmbCliStreetResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbCliStreetResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliAddressResource"
                sAppName = Me.cmbCliAddressResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbCliAddressResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliFaxResource"
                sAppName = Me.cmbCliFaxResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbCliFaxResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemCliCliConContactSetings"
                sAppName = "1"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCompany"
                sAppName = Me.cmbCompany.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbCompany.Text = sAppName

                ' The client list uses the same first five positions as the employee list, plus
                ' the company mapping at index 5.
                gDeclartion.al_ClientContactSettings.Insert(0, Me.cmbCliAddressResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(1, Me.cmbCliStreetResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(2, Me.cmbCliPhoneResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(3, Me.cmbCliFaxResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(4, Me.cmbCliEmailResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(5, Me.cmbCompany.Text)

            ElseIf gs_ContactFieldMap = "Project" Then

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjStreetResource"
                sAppName = Me.cmbProjStreetResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbProjStreetResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjAddressResource"
                sAppName = Me.cmbProjAddressResource.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbProjAddressResource.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemProjectContactSetings"
                sAppName = "1"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbDescription"
                sAppName = Me.cmbDescription.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbDescription.Text = sAppName

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjectType"
                sAppName = Me.cmbProjectType.Text
                gp_WritetoReg(sSection, sKey, sAppName)
                Me.cmbProjectType.Text = sAppName

                ' The project list order is address, street, description and project type, at
                ' indexes 0 to 3.
                gDeclartion.al_ProjectContactSettings.Insert(0, Me.cmbProjAddressResource.Text)
                gDeclartion.al_ProjectContactSettings.Insert(1, Me.cmbProjStreetResource.Text)
                gDeclartion.al_ProjectContactSettings.Insert(2, Me.cmbDescription.Text)
                gDeclartion.al_ProjectContactSettings.Insert(3, Me.cmbProjectType.Text)

            End If
        Else

            ' The current combo values still reach the shared list, so this session uses them even
            ' though nothing is remembered.
            If gs_ContactFieldMap = "Employee" Or gs_ContactFieldMap = "Vendor" Then

                gDeclartion.al_EmpVenContactSettings.Insert(0, Me.cmbEmpVenAddressResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(1, Me.cmbEmpVenStreetResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(2, Me.cmbEmpVenPhoneResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(3, Me.cmbEmpVenFaxResource.Text)
                gDeclartion.al_EmpVenContactSettings.Insert(4, Me.cmbEmpVenEmailResource.Text)

                ' Resets the stored values to the Load defaults, overwriting anything a previous
                ' checked Apply stored.
                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenEmailResource"
                sAppName = "E-Mail"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenPhoneResource"
                sAppName = "Home"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenStreetResource"
                sAppName = "Street1"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenAddressResource"
                sAppName = "Home"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbEmpVenFaxResource"
                sAppName = "Home Fax"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemEmployeeContactSetings"
                ' Flag "0" makes the next Load ignore the stored values and show defaults, and
                ' makes FormClosing read the flag as False.
                sAppName = "0"
                gp_WritetoReg(sSection, sKey, sAppName)


            ElseIf gs_ContactFieldMap = "Client" Or gs_ContactFieldMap = "Client Contact" Then

                ' Same as the employee reset: the live values go to the list, and the stored
                ' values return to the client defaults.
                gDeclartion.al_ClientContactSettings.Insert(0, Me.cmbCliAddressResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(1, Me.cmbCliStreetResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(2, Me.cmbCliPhoneResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(3, Me.cmbCliFaxResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(4, Me.cmbCliEmailResource.Text)
                gDeclartion.al_ClientContactSettings.Insert(5, Me.cmbCompany.Text)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliEmailResource"
                sAppName = "E-Mail"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliPhoneResource"
                sAppName = "Business Phone"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliStreetResource"
                sAppName = "Street1"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliAddressResource"
                sAppName = "Business"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCliFaxResource"
                sAppName = "Business Fax"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbCompany"
                sAppName = "Company"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemCliCliConContactSetings"
                sAppName = "0"
                gp_WritetoReg(sSection, sKey, sAppName)

            ElseIf gs_ContactFieldMap = "Project" Then

                ' Project reset: the list gets the current four values, and storage gets the Load
                ' defaults "Street1", "Business", "Company" and "Hourly".
                gDeclartion.al_ProjectContactSettings.Insert(0, Me.cmbProjAddressResource.Text)
                gDeclartion.al_ProjectContactSettings.Insert(1, Me.cmbProjStreetResource.Text)
                gDeclartion.al_ProjectContactSettings.Insert(2, Me.cmbDescription.Text)
                gDeclartion.al_ProjectContactSettings.Insert(3, Me.cmbProjectType.Text)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjStreetResource"
                sAppName = "Street1"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjAddressResource"
                sAppName = "Business"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbDescription"
                sAppName = "Company"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "cmbProjectType"
                sAppName = "Hourly"
                gp_WritetoReg(sSection, sKey, sAppName)

                sSection = "Software\BRINOMEX\AS100\ContactSettings"
                sKey = "RemProjectContactSetings"
                sAppName = "0"
                gp_WritetoReg(sSection, sKey, sAppName)

            End If

        End If
    End Sub

End Class
