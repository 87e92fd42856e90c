' Works out which edition of a product a customer is licensed for and how many users the license
' covers, by probing a native key-checking library. The result is published in module-level
' globals that the rest of the program reads. Each edition is named by the base product code plus
' one suffix letter: E, P, B or L. gf_CheckLicensing fills gs_ProdCode, gs_ProdName, gs_ProdFlavor
' and gvi_NumOfPaidUsers whether or not a key matches, while gf_ValidateLicenseKey fills them only
' on a match, so whichever of the two ran last decides the values. gf_CheckTimeLock goes through a
' managed time-lock object instead, and gf_getDefaultSecuritySettings builds pipe-separated
' default security strings without reading any of this state.
Imports System.Runtime.InteropServices

Public Module TimeLockRegLic
    ''' <summary>
    ''' Edition state shared across the program. The license functions below write it and never read
    ''' it back. gs_ProdFlavor ends up as ENT, PRO, BAS or LITE, and gs_ProdCode is the base code
    ''' with its edition letter appended.
    ''' </summary>
    Public gs_ProdCode As String
    Public gs_ProdFlavor As String
    Public gs_ProdName As String
    Public gs_ProdAppendChars As String
    ''' <summary>
    ''' gf_CheckTimeLock and gf_CheckLicensing clear this field. gf_ValidateLicenseKey sets it
    ''' either to the key it was given or to the key read from the database.
    ''' </summary>
    Public gs_LicKey As String
    ''' <summary>
    ''' The user count at which the key was accepted. The fallback path of gf_CheckLicensing sets it
    ''' to 0.
    ''' </summary>
    Public gvi_NumOfPaidUsers As Integer

    ''' <summary>
    ''' Ansi declarations marshal every String argument as a single-byte ANSI string. The callers
    ''' here treat a return value of 0 from these functions as success and any other value as
    ''' failure.
    ''' </summary>
    Public Declare Ansi Function gf_WriteRegKey Lib "BQTimeLock100.dll" (ByVal strRegKey As String, ByVal strProdCode As String, ByVal strAppendChars As String) As Integer
    Public Declare Ansi Function IsRegKeyOK Lib "BQTimeLock100.dll" (ByVal strRegKey As String, ByVal strCoName As String, ByVal strProdCode As String, ByVal strAppendChars As String) As Integer
    ''' <summary>
    ''' strNUsers is declared as String, but callers pass a Short loop counter, so Visual Basic
    ''' converts the number to its decimal text before each call.
    ''' </summary>
    Public Declare Ansi Function IsLicKeyOk Lib "BQTimeLock100.dll" (ByVal strLicKey As String, ByVal strNUsers As String, ByVal strCoName As String, ByVal strProdCode As String, ByVal strAppendChars As String) As Integer

    '******************************************************************************
    '  The following is for the TimeLocking functionality that the WELLEZA products
    '  currently use. 
    '******************************************************************************
    Public Function gf_CheckTimeLock(ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdName As String, ByVal pls_ProdAppendChar As String, Optional ByVal _sHelpFilePath As String = "", Optional ByVal _sHelpFileID As String = "") As Integer
        Dim svi_ProdStatus As Short, svi_ProdOffsetDays As Short
        Dim vi_RetVal As Integer
        Dim s_EntProdCode As String
        Dim s_ProProdCode As String
        Dim s_BasProdCode As String
        Dim s_LiteProdCode As String

        ' A fresh time-lock object is created on every call, so it keeps no state between checks.
        Dim o_TimeLock As BQTimeLock100Net.BQTimeLock = New BQTimeLock100Net.BQTimeLock()


        vi_RetVal = -1
        gs_LicKey = ""          'Need this var clear be cause we look for it later.
        gs_ProdAppendChars = pls_ProdAppendChar

        s_EntProdCode = pls_ProdCode + "E"
        s_ProProdCode = pls_ProdCode + "P"
        s_BasProdCode = pls_ProdCode + "B"
        s_LiteProdCode = pls_ProdCode + "L"

        svi_ProdStatus = 999
        svi_ProdOffsetDays = 0
        ' Only the Enterprise code (base plus E) is checked here, and the object's result is
        ' returned to the caller unchanged.
        vi_RetVal = o_TimeLock.CheckTimeLock(pls_CoName, s_EntProdCode, pls_ProdAppendChar, pls_ProdName, "", 45, 1, "", "")

        Return vi_RetVal
    End Function

    ''' <summary>
    ''' Finds the highest edition the key unlocks by trying Enterprise, then Pro, then Basic, then
    ''' Lite, and stops at the first one that succeeds. It returns 0 on a match and 1 otherwise.
    ''' s_ActProdCode is written only on a match and keeps the caller's value on failure. For
    ''' example, with base code XY and a key issued for XYP with 25 users, all 500 XYE probes fail
    ''' and the Pro loop matches at 25. The result is gvi_NumOfPaidUsers = 25, flavor PRO and name
    ''' "&lt;name&gt; Pro". A key that matches no edition costs 1501 native calls.
    ''' </summary>
    Public Function gf_CheckLicensing(ByVal pls_CoName As String, ByVal pls_PrimaryProdCode As String, ByVal pls_PrimaryProdName As String, ByVal pls_ProdAppendChar As String, ByVal s_LicKey As String, ByRef s_ActProdCode As String) As Integer
        Dim s_EntProdCode As String
        Dim s_ProProdCode As String
        Dim s_BasProdCode As String
        Dim s_LiteProdCode As String
        Dim svi_RetVal As Short

        Dim vi_counter As Short

        gs_LicKey = ""          'Need this var clear be cause we look for it later.
        gs_ProdAppendChars = pls_ProdAppendChar

        s_EntProdCode = pls_PrimaryProdCode + "E"
        s_ProProdCode = pls_PrimaryProdCode + "P"
        s_BasProdCode = pls_PrimaryProdCode + "B"
        s_LiteProdCode = pls_PrimaryProdCode + "L"

        ' Starting at 999 makes an empty key fall straight through to the default branch, because
        ' none of the probes run.
        svi_RetVal = 999
        vi_counter = 0


        '''Check Enterprize .
        If s_LicKey <> "" Then          'find the "right" product code if any
            ' The user count is part of what the key check verifies, so the count is found by
            ' brute force from 1 to 500. The first count the library accepts is taken as the paid
            ' user total.
            For vi_counter = 1 To 500
                svi_RetVal = IsLicKeyOk(s_LicKey, vi_counter, pls_CoName, s_EntProdCode, gs_ProdAppendChars)

                If svi_RetVal = 0 Then
                    gvi_NumOfPaidUsers = vi_counter
                    gs_ProdFlavor = "ENT"
                    gs_ProdCode = s_EntProdCode
                    gs_ProdName = pls_PrimaryProdName + " Enterprise"
                    s_ActProdCode = s_EntProdCode

                    Return 0
                End If
            Next
        End If

        '''Check professional.
        If s_LicKey <> "" Then          'find the "right" product code if any
            For vi_counter = 1 To 500
                svi_RetVal = IsLicKeyOk(s_LicKey, vi_counter, pls_CoName, s_ProProdCode, gs_ProdAppendChars)

                If svi_RetVal = 0 Then
                    gvi_NumOfPaidUsers = vi_counter
                    gs_ProdFlavor = "PRO"
                    gs_ProdCode = s_ProProdCode
                    gs_ProdName = pls_PrimaryProdName + " Pro"
                    s_ActProdCode = s_ProProdCode

                    Return 0
                End If
            Next
        End If

        '''Check Basic
        If s_LicKey <> "" Then          'find the "right" product code if any
            For vi_counter = 1 To 500
                svi_RetVal = IsLicKeyOk(s_LicKey, vi_counter, pls_CoName, s_BasProdCode, gs_ProdAppendChars)

                If svi_RetVal = 0 Then
                    gvi_NumOfPaidUsers = vi_counter
                    gs_ProdFlavor = "BAS"
                    gs_ProdCode = s_BasProdCode
                    gs_ProdName = pls_PrimaryProdName + " Basic"
                    s_ActProdCode = s_BasProdCode

                    Return 0
                End If
            Next
        End If

        '''Check Lite
        If s_LicKey <> "" Then          'find the "right" product code if any
            ' Lite is probed only with a user count of 1, so a Lite key issued for any other count
            ' is never accepted here.
            svi_RetVal = IsLicKeyOk(s_LicKey, 1, pls_CoName, s_LiteProdCode, gs_ProdAppendChars)

            If svi_RetVal = 0 Then
                gvi_NumOfPaidUsers = 1
                gs_ProdFlavor = "LITE"
                gs_ProdCode = s_LiteProdCode
                gs_ProdName = pls_PrimaryProdName + " Lite"
                s_ActProdCode = s_LiteProdCode

                Return 0
            End If
        End If

        ' Reached when the key is empty or after the last Lite probe has failed. The globals still
        ' get Enterprise values with zero users and the plain product name, so later code always
        ' finds them populated.
        If svi_RetVal <> 0 Then     'No valid key found. Then we will have
            gvi_NumOfPaidUsers = 0          '  to default something. Hence,
            gs_ProdFlavor = "ENT"                      ' we need valid values for the following vars
            gs_ProdCode = pls_PrimaryProdCode + "E"
            gs_ProdName = pls_PrimaryProdName
            Return 1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Returns 0 when the key is valid and was written, 1 when it is valid but the write returned
    ''' non-zero, and -1 when the key is rejected. In the rejected case nothing is written.
    ''' </summary>
    Public Function gf_ValidateAndSaveRegKey(ByVal pls_RegistrationKeys As String, ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdAppendChar As String) As Integer
        If IsRegKeyOK(pls_RegistrationKeys, pls_CoName, pls_ProdCode, pls_ProdAppendChar) = 0 Then
            If gf_WriteRegKey(pls_RegistrationKeys, pls_ProdCode, pls_ProdAppendChar) = 0 Then
                Return 0
            Else
                Return 1
            End If
        End If
        Return -1
    End Function


    ''' <summary>
    ''' Unlike gf_CheckLicensing, this checks a single caller-chosen product code and sets the
    ''' globals only on success. The code must be non-empty, because its last character is read with
    ''' Substring.
    ''' </summary>
    Public Function gf_ValidateLicenseKey(ByVal pls_CoName As String, ByVal pls_ProdCode As String, ByVal pls_ProdName As String, ByVal pls_ProdAppendChar As String, ByVal pls_LicenseKey As String) As Boolean
        Dim vi_counter As Short
        Dim rc As Integer
        Dim s_ProdCodeFlavor As String

        If pls_LicenseKey = "" Then
            ' An empty argument means the key is read from the BQLicense row for this product.
            ' Single quotes are doubled so that a quote inside the code cannot end the SQL literal
            ' early.
            gs_LicKey = gf_ExecuteQueryScalar("SELECT LicKey FROM BQLicense WHERE ProductCode = '" + Replace(pls_ProdCode, "'", "''") + "';", Nothing)
        Else
            gs_LicKey = pls_LicenseKey
        End If

        If gs_LicKey <> "" Then          'find the "right" product code if any
            ' This loop starts at 0, so a key issued for zero users can match here, which it can
            ' never do in gf_CheckLicensing.
            For vi_counter = 0 To 500
                rc = IsLicKeyOk(gs_LicKey, vi_counter, pls_CoName, pls_ProdCode, pls_ProdAppendChar)

                If rc = 0 Then
                    gvi_NumOfPaidUsers = vi_counter
                    gs_ProdCode = pls_ProdCode
                    gs_ProdName = pls_ProdName

                    'Get the last char of this new product code
                    s_ProdCodeFlavor = gs_ProdCode.Substring(gs_ProdCode.Length - 1, 1)

                    ' The suffix letter is matched case-insensitively. For example, xyp gives PRO.
                    ' A last character other than E, P, B or L leaves gs_ProdFlavor at whatever
                    ' value it held before.
                    Select Case s_ProdCodeFlavor.ToUpper()
                        Case "E"
                            gs_ProdFlavor = "ENT"
                        Case "P"
                            gs_ProdFlavor = "PRO"
                        Case "B"
                            gs_ProdFlavor = "BAS"
                        Case "L"
                            gs_ProdFlavor = "LITE"
                    End Select

                    Return True
                End If
            Next
        End If

        Return False
    End Function

    ''' <summary>
    ''' The level is trimmed and upper-cased before matching, so " s " selects the S table. Module 0
    ''' is the only string that starts with empID. For example, empID 42, level S and module 0 give
    ''' "42|0|1|1|…". Every other module returns just its pipe-separated values.
    ''' </summary>
    Public Function gf_getDefaultSecuritySettings(ByVal empID As String, ByVal level As String, ByVal moduleID As Integer) As String
        Select Case level.Trim.ToUpper
            Case "S"
                Select Case moduleID 'Enterprise
                    Case 0
                        Return empID + "|0|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 1
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 2
                        Return "1|1|1|1|1|"
                    Case 3
                        Return "1|1|1|"
                    Case 4
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 5
                        Return "1|1|1|1|1|1|1|1|"
                    Case 6
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 7
                        Return "1|1|"
                    Case 8
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 9
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 10
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 11
                        Return "1|1|1|1|1|1|"
                    Case 12
                        Return "1|1|1|1|1|1|"
                    Case 13
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 14
                        Return "1|1|1|1|1|1|1|"
                    Case 15
                        Return "1|1|"
                    Case 16
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 17
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 18
                        Return "1|1|1|1|"
                    Case 19
                        Return "1|1|1|1|"
                    Case 20
                        Return "1|1|1|1|"
                    Case 21
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 22
                        Return "1|1|1|1|1|1|"
                    Case 23
                        Return "1|1|1|1|1|1|1|"
                    Case 24
                        Return "1|"
                    Case 25
                        Return "1|"
                    Case 26
                        Return "1|1|"
                    Case 27
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 28
                        Return "1|1|1|1|1"
                    Case 29
                        Return "1|1|1|1|1|"
                    Case 30
                        Return "1|1|"
                    Case 31
                        Return "1|1|1|1|1|"
                    Case 32
                        Return "1|1|1|1|1|1|"
                    Case 33
                        Return "1|1|1|1|1|1|1|1|"
                    Case 34
                        Return "1|1|1|1|"
                    Case 35
                        Return "1|1|1|"
                    Case 36
                        Return "1|1|1|1|1|"
                    Case 37
                        Return "1|1"
                    Case 38
                        Return "1|1|1|1|1|"
                    Case 39
                        Return "1|"
                    Case 40
                        Return "1|"
                    Case 41
                        Return "1|1|1|1|1|"
                End Select
            Case "H"
                Select Case moduleID 'Pro and Lite
                    Case 0
                        ' The H table differs from the S table only in modules 0, 8, 10 and 28,
                        ' where some positions are 0 instead of 1.
                        Return empID + "|1|1|1|0|1|1|1|0|1|1|1|1|1|1|1|1|1|1|0|0|0|1|0|1|0|0|0|1|1|1|0|0|0|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 1
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 2
                        Return "1|1|1|1|1|"
                    Case 3
                        Return "1|1|1|"
                    Case 4
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 5
                        Return "1|1|1|1|1|1|1|1|"
                    Case 6
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 7
                        Return "1|1|"
                    Case 8
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|0|1|1|1|1|1|1|"
                    Case 9
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 10
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|0|1|1|1|1|1|"
                    Case 11
                        Return "1|1|1|1|1|1|"
                    Case 12
                        Return "1|1|1|1|1|1|"
                    Case 13
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 14
                        Return "1|1|1|1|1|1|1|"
                    Case 15
                        Return "1|1|"
                    Case 16
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 17
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 18
                        Return "1|1|1|1|"
                    Case 19
                        Return "1|1|1|1|"
                    Case 20
                        Return "1|1|1|1|"
                    Case 21
                        Return "1|1|1|1|1|1|1|1|1|1|1|"
                    Case 22
                        Return "1|1|1|1|1|1|"
                    Case 23
                        Return "1|1|1|1|1|1|1|"
                    Case 24
                        Return "1|"
                    Case 25
                        Return "1|"
                    Case 26
                        Return "1|1|"
                    Case 27
                        Return "1|1|1|1|1|1|1|1|1|1|1|1|1|1|"
                    Case 28
                        Return "0|1|1|1|1"
                    Case 29
                        Return "1|1|1|1|1|"
                    Case 30
                        Return "1|1|"
                    Case 31
                        Return "1|1|1|1|1|"
                    Case 32
                        Return "1|1|1|1|1|1|"
                    Case 33
                        Return "1|1|1|1|1|1|1|1|"
                    Case 34
                        Return "1|1|1|1|"
                    Case 35
                        Return "1|1|1|"
                    Case 36
                        Return "1|1|1|1|1|"
                    Case 37
                        Return "1|1"
                    Case 38
                        Return "1|1|1|1|1|"
                    Case 39
                        Return "1|"
                    Case 40
                        Return "1|"
                    Case 41
                        Return "1|1|1|1|1|"
                End Select
            ' M and L, any other level, and any module ID outside 0 to 41 all match no case. The
            ' function then ends without a Return, so the caller receives Nothing.
            Case "M" 'Module based
                Select Case moduleID
                End Select
            Case "L" 'Label based
                Select Case moduleID
                End Select
        End Select
    End Function
End Module
