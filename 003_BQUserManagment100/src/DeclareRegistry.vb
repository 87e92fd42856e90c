' Reads and writes per-user registry values under the program's BRINOMEX key: named settings by
' application and section, and a form's grid layout (first row height, visible column positions,
' sort direction). The two setting routines catch their own errors and show them in a message box
' rather than passing them on. The grid routines key their values by the upper-cased, trimmed form
' name.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports Infragistics.Win.UltraWinGrid
''' <summary>
''' Registry settings that both the program and this library use, moved here from the program
''' so that the library reaches them.
''' </summary>
Public Module DeclareRegistry

    Public Sub gf_SaveRegSetting(ByRef AppName As String, ByRef SectionName As String, ByRef KeyName As String, ByRef KeyValue As String)
        Try

            Dim objRegKey As RegistryKey
            Dim strentry As String
            Dim strStr As String
            Dim KeyVal As String = ""

            ' The section, entry name and value are trimmed but AppName is used as passed;
            ' CreateSubKey makes the whole path when it is absent.
            strStr = "SOFTWARE\BRINOMEX\" & AppName & "\" & Trim(SectionName)
            objRegKey = Registry.CurrentUser.CreateSubKey(strStr)
            strentry = KeyName.Trim
            KeyVal = KeyValue.Trim
            objRegKey.SetValue(strentry, KeyVal)
            objRegKey.Close()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Function gf_GetRegSetting(ByVal AppName As String, ByVal SectionName As String, ByVal KeyName As String, ByVal DefaultValue As String) As String


        Try

            Dim objRegKey As RegistryKey
            Dim strentry As String
            Dim strStr As String
            Dim KeyVal As String = ""

            strentry = KeyName.Trim
            strStr = "SOFTWARE\BRINOMEX\" & AppName & "\" & Trim(SectionName)
            ' OpenSubKey opens read-only and gives Nothing for a missing key, which returns
            ' DefaultValue untrimmed.
            objRegKey = Registry.CurrentUser.OpenSubKey(strStr)

            If objRegKey Is Nothing Then
                gf_GetRegSetting = DefaultValue
                Exit Function
            Else
                ' A missing value name also yields DefaultValue, but this one is trimmed below,
                ' e.g. " 20 " comes back as "20".
                KeyVal = CStr(objRegKey.GetValue(strentry, DefaultValue))
            End If

            ' An exception thrown before this assignment leaves the result unset, so the function
            ' returns Nothing after the message box.
            gf_GetRegSetting = KeyVal.Trim

            If objRegKey Is Nothing = False Then
                objRegKey.Close()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "VelroVio Assistant 2009", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    Public Sub gp_RegistrySetRowHeight(ByRef Form As System.Windows.Forms.Form, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid)

        Dim strstring As String
        Dim StrValue As String
        Dim FORMNAME As String
        Dim objRegKey As RegistryKey


        FORMNAME = Form.Name
        strstring = "Software\BRINOMEX\AS100\" & UCase(Trim(FORMNAME))
        objRegKey = Registry.CurrentUser.CreateSubKey(strstring)
        StrValue = "ROWHEIGHT"
        ' The first row's height stands for every row; with no rows the value 20 is stored.
        If grid.Rows.Count > 0 Then
            StrValue = "" & grid.Rows(0).Height

        Else
            StrValue = "" & 20
        End If

        objRegKey.SetValue("ROWHEIGHT", StrValue)
        objRegKey.Close()
    End Sub
    Public Sub gp_RegistrySetColPos(ByRef Form As System.Windows.Forms.Form, ByRef grid As Infragistics.Win.UltraWinGrid.UltraGrid, ByRef NumCols As Short)

        Dim strstring As String
        Dim intX As Short
        Dim ColNum As String
        Dim FORMNAME As String
        Dim VisiblePosition As String
        Dim objRegKey As RegistryKey

        If grid.Rows.Count > 0 Then

            FORMNAME = Form.Name

            ' Only visible columns among the first NumCols of band 0 are written, each as its
            ' column index mapped to its VisiblePosition, e.g. column 3 shown second stores "3" =
            ' "1". Hidden columns keep whatever was stored before, and nothing is written when the
            ' grid has no rows.
            For intX = 0 To (NumCols - 1)
                If grid.DisplayLayout.Bands(0).Columns(intX).Hidden = False Then
                    strstring = "Software\BRINOMEX\AS100\" & UCase(Trim(FORMNAME)) & "\COLPOS"
                    objRegKey = Registry.CurrentUser.CreateSubKey(strstring)
                    objRegKey.Close()
                    ' The key is opened again with write access so that SetValue can write to it.
                    objRegKey = Registry.CurrentUser.OpenSubKey(strstring, True)
                    ColNum = "" & intX
                    VisiblePosition = "" & grid.DisplayLayout.Bands(0).Columns(intX).Header.VisiblePosition
                    objRegKey.SetValue(ColNum.ToString, VisiblePosition.ToString)
                    objRegKey.Close()
                End If
            Next intX
        End If
    End Sub

    Public Sub gp_SortFromRegistry(ByRef GridtoSort As UltraGrid, ByVal frmName As String, ByVal RecordSource As String, ByVal RecordSort As String, Optional ByVal sortCol As String = "")
        ' Any failing step is skipped, e.g. a RecSource that names no column leaves the sort
        ' indicator unchanged.
        On Error Resume Next
        Dim RecSource As String = ""
        Dim strSortDir As String

        strSortDir = "ASC"

        ' A DBNull for the column ends the routine without touching the grid.
        If Not IsDBNull(gf_RegistryRetrieveItem(frmName, RecordSource)) Then
            RecSource = gf_RegistryRetrieveItem(frmName, RecordSource)
        Else
            'nothing will be inside of the section if none were saved
            Exit Sub
        End If

        If Not IsDBNull(gf_RegistryRetrieveItem(frmName, RecordSort)) Then
            strSortDir = gf_RegistryRetrieveItem(frmName, RecordSort)
        End If


        ' An empty direction sorts ascending; any text other than "ASC" in any case, e.g. "desc",
        ' sorts descending.
        If strSortDir = "" Then strSortDir = "ASC"

        ' A blank stored column falls back to sortCol, and when that is also empty, to the first
        ' column of band 0.
        If Trim(RecSource) = "" Then
            If sortCol = "" Then
                RecSource = GridtoSort.DisplayLayout.Bands(0).Columns(0).Key
            Else
                RecSource = sortCol
            End If
        End If

        If UCase(strSortDir) = "ASC" Then
            GridtoSort.DisplayLayout.Bands(0).Columns.Item(RecSource).SortIndicator = SortIndicator.Ascending
        Else
            GridtoSort.DisplayLayout.Bands(0).Columns.Item(RecSource).SortIndicator = SortIndicator.Descending
        End If


    End Sub

End Module
