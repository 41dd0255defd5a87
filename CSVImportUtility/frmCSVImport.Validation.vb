' Checks a chosen CSV file line by line against a saved mapping for one of three tasks (document
' import, document update or bulk user creation), writes a per-line validation log with totals,
' and enables cmdDone only after a clean run. cmdValidate_Click first loads the task's mapping XML
' into a form field (linkinfoValues, SrchAndUpdateInfo or BulkUserInfo), and the per-line
' validators then read column positions from that field, so it must be loaded before any line is
' checked. ConvertDateFormat is the date helper that the bulk-user check uses, and
' mnuDisconnect_Click resets the form when the cabinet connection is dropped.
Imports System.IO

Partial Public Class frmCSVImport
    Inherits System.Windows.Forms.Form
#Region "Global Declarations"

#End Region


    ''' <summary>
    ''' Splits strdate on the separator implied by dateformat, picks day, month and year by
    ''' position, and rejoins them as year-month-day with hyphens. Parts are not padded, so day 5,
    ''' month 3 and a four-digit year in "d-m-yyyy" order come back as "year-3-5".
    ''' </summary>
    Private Function ConvertDateFormat(ByVal strdate As String, ByVal dateformat As String) As String

        '**************************************************************
        'Purpose:   Function to convert the date value from dd/mm/yyyy format to CSV Date format
        'Parameters: Input Date, Output Date Format
        'Returns: Date in defined format
        'History: NA
        '**************************************************************

        Dim strFYear As String = ""
        Dim strMonth As String
        Dim stDay As String = ""
        strMonth = ""
        Dim arrdate() As String

        ' An empty value is returned before any split, so optional empty date columns pass through
        ' unchanged.
        If (strdate = "") Then
            Return strdate
        End If

        Try
            ' The format string must match a case exactly. Any other format leaves all three parts
            ' empty, so the result is just the two joining hyphens.
            Select Case dateformat
                Case "d-m-yyyy"
                    arrdate = strdate.Split("-")
                    stDay = arrdate(0)
                    strMonth = arrdate(1)
                    strFYear = arrdate(2)

                Case "m-d-yyyy"
                    arrdate = strdate.Split("-")
                    stDay = arrdate(1)
                    strMonth = arrdate(0)
                    strFYear = arrdate(2)
                Case "yyyy-m-d"
                    arrdate = strdate.Split("-")
                    stDay = arrdate(2)
                    strMonth = arrdate(1)
                    strFYear = arrdate(0)

                Case "d m yyyy"
                    arrdate = strdate.Split(" ")
                    stDay = arrdate(0)
                    strMonth = arrdate(1)
                    strFYear = arrdate(2)
                Case "m d yyyy"
                    arrdate = strdate.Split(" ")
                    stDay = arrdate(1)
                    strMonth = arrdate(0)
                    strFYear = arrdate(2)
                Case "yyyy m d"

                    arrdate = strdate.Split(" ")
                    stDay = arrdate(2)
                    strMonth = arrdate(1)
                    strFYear = arrdate(0)

                Case "dd/mm/yyyy"

                    arrdate = strdate.Split("/")
                    stDay = arrdate(0)
                    strMonth = arrdate(1)
                    strFYear = arrdate(2)
                Case "mm/dd/yyyy"

                    arrdate = strdate.Split("/")
                    stDay = arrdate(1)
                    strMonth = arrdate(0)
                    strFYear = arrdate(2)
                Case "yyyy/mm/dd"

                    arrdate = strdate.Split("/")
                    stDay = arrdate(2)
                    strMonth = arrdate(1)
                    strFYear = arrdate(0)
                ' This does the same as "d-m-yyyy"; the two spellings are accepted as synonyms.
                Case "dd-mm-yyyy"

                    arrdate = strdate.Split("-")
                    stDay = arrdate(0)
                    strMonth = arrdate(1)
                    strFYear = arrdate(2)

            End Select

            ' The output order is always year, month, day, whatever the input order was. Callers
            ' split it on "-" and read the year at index 0.
            ConvertDateFormat = strFYear + "-" + strMonth + "-" + stDay

        Catch ex As Exception
            ' A value with too few parts throws on the array index, and the original text is
            ' returned as it was. Later checks then see it in its old layout.
            ConvertDateFormat = strdate
        End Try

    End Function


    ''' <summary>
    ''' cmdDone is enabled whenever txtbxExp holds any text and disabled when it is emptied, whether
    ''' or not validation has run.
    ''' </summary>
    Private Sub txtbxExp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtbxExp.TextChanged
        If txtbxExp.Text = "" Then
            cmdDone.Enabled = False
        Else
            cmdDone.Enabled = True
        End If
    End Sub


    ''' <summary>
    ''' Disconnects from the current cabinet and locks the import controls, so no task can start
    ''' until a connection is made again.
    ''' </summary>
    Private Sub mnuDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDisconnect.Click

        Dim i As Integer
        Dim lRetCode As Integer
        Try

            ' DisconnectCabinet receives the global error description, cabinet name and user DB
            ' id. A return of 0 is treated as success.
            lRetCode = becalls.DisconnectCabinet(Mirario.mdlGlobal.sErrdescription, Mirario.mdlGlobal.glbCabinetName, Mirario.mdlGlobal.UserDBID)
            ' On any non-zero return the menus and controls stay as they were, and no message is
            ' shown.
            If lRetCode = 0 Then
                mnuConnect.Enabled = True
                mnuDisconnect.Enabled = False

                ' Only cablist entries whose Name equals the current cabinet are marked
                ' disconnected. The global UserDBID is cleared only when such an entry is found.
                For i = 0 To UBound(cablist)
                    If cablist(i).Name = Mirario.mdlGlobal.glbCabinetName Then
                        cablist(i).userDbid = ""
                        cablist(i).Isconnected = False
                        Mirario.mdlGlobal.UserDBID = ""
                    End If
                Next

                ' With the import and task groups and cmdDone disabled, a new connection is needed
                ' before validating or finishing again.
                GpBXImport.Enabled = False
                GpBxTasks.Enabled = False

                cmdDone.Enabled = False

                mnuUnregister.Enabled = True

            End If
        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
        End Try

    End Sub


#Region "Validation Routine"
    ''' <summary>
    ''' Runs the whole validation: it checks the inputs, loads and checks the mapping for the
    ''' selected task, validates each data line, logs per-line and summary results, and then reports
    ''' the outcome. A clean run is the only path in this method that enables cmdDone.
    ''' </summary>
    Private Sub cmdValidate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdValidate.Click
        '**************************************************************
        'Purpose:To check the validness of csv
        'Parameters: NA
        'Returns:
        'History: NA
        '**************************************************************

        Dim blnError As Boolean
        Dim blnValidTif As Boolean
        Dim StreamCSVData As StreamReader
        Dim ErrorMessage As String
        Dim IntRet As Integer
        Dim DataCSVFileName As String
        Dim msgval As DialogResult
        Dim iInValidLine As Integer
        Dim iInvalidTifCount As Integer
        Dim iTifPageCount As Integer = 0
        Dim iValidTifCount As Integer = 0
        iInvalidTifCount = 0
        Dim UploadCSVPath As String
        Dim extn As String
        Dim CSVRecord As String
        Dim iLineResult As Integer
        Dim vallogpath As String
        Dim messageshow As String
        Dim recNum As Integer = 0
        Dim iValidLine As Integer = 0
        iInValidLine = 0

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' This starting value of 1 counts as valid, so it matters when no task button is
            ' checked.
            iLineResult = 1

            '''''''''''''check for validation empties
            UploadCSVPath = Trim(TxtCSVPath.Text)
            ' Each early exit must restore the default cursor itself, because the wait cursor was
            ' set before these checks.
            If UploadCSVPath = "" Then
                System.Windows.Forms.MessageBox.Show("Please select the CSV File for validation", "Validate CSV", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            ' My.Resources.str033 is the entry that cboMappingList shows when no real mapping is
            ' chosen.
            If cboMappingList.SelectedItem = My.Resources.str033 Then
                System.Windows.Forms.MessageBox.Show("Please define a mapping then validate.", "Validate CSV", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If

            extn = UploadCSVPath.Substring(UploadCSVPath.LastIndexOf(".") + 1)
            ' The file name without folder or extension, e.g. "C:\data\batch.csv" gives "batch",
            ' and the log becomes "batch_ValStatus.log".
            DataCSVFileName = IO.Path.GetFileNameWithoutExtension(UploadCSVPath)


            logFileName = DataCSVFileName + "_ValStatus.log"

            ''''''''''''''''''''''''''''''''''''''''''''''check for the validation completion
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If RBtnImport.Checked = True Then

                ' Import mappings are read from appPath\ImportDocument\<mapping name>.xml. The
                ' file must exist and its cabinet must equal the connected cabinet.
                UploadDocXMLPath = appPath & "\ImportDocument\" & cboMappingList.SelectedItem & ".xml"
                If System.IO.File.Exists(UploadDocXMLPath) Then
                    linkinfoValues = FetchLinkInformationInXML()
                    If linkinfoValues.Equals(Nothing) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.str022, My.Resources.str023, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    ElseIf linkinfoValues.CabinetName <> Mirario.mdlGlobal.glbCabinetName Then
                        System.Windows.Forms.MessageBox.Show("The defined mapping is not valid for selected cabinet. Please define new mapping.", My.Resources.str023, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If

                Else
                    System.Windows.Forms.MessageBox.Show(My.Resources.str022, My.Resources.str023, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If

            ElseIf RBtnUpdate.Checked = True Then

                ' Update mappings live under the UpdateDocument folder. A missing file gets the
                ' same message as in the import branch; a wrong cabinet gets the cabinet message.
                UpdatDocORFolXMLPath = appPath & "/UpdateDocument/" & cboMappingList.SelectedItem & ".xml"
                If System.IO.File.Exists(UpdatDocORFolXMLPath) Then

                    SrchAndUpdateInfo = FetchUpdateLinkXML()
                    ' Or evaluates both sides, so CabinetName is read even when the first test is
                    ' true.
                    If SrchAndUpdateInfo.Equals(Nothing) Or SrchAndUpdateInfo.CabinetName <> Mirario.mdlGlobal.glbCabinetName Then
                        System.Windows.Forms.MessageBox.Show("The defined mapping is not valid for selected cabinet. Please define new mapping.", "Update Document", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                Else
                    System.Windows.Forms.MessageBox.Show(My.Resources.str022, "Update Document", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If


            ElseIf RBtnBulkUser.Checked = True Then
                ' Bulk-user mappings are only checked for being loadable. Unlike the other two
                ' tasks, there is no cabinet comparison here.
                UploadBulkUserXMLPath = appPath & "\BulkUserCreation\" & cboMappingList.SelectedItem & ".xml"

                If System.IO.File.Exists(UploadBulkUserXMLPath) Then
                    BulkUserInfo = FetchBulkUserInformationInXML()
                    If BulkUserInfo.Equals(Nothing) Then
                        System.Windows.Forms.MessageBox.Show(My.Resources.str022, "Bulk User Creation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        Exit Sub
                    End If
                Else
                    System.Windows.Forms.MessageBox.Show(My.Resources.str022, "Bulk User Creation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''
            Me.Enabled = False
            ' The form is disabled for the whole pass so the file, mapping or task cannot be
            ' changed mid-run. Every exit path below must enable it again.
            CSVLog.WriteValidationLog("STARTED GENERATING VALIDATION LOGS AT : " & System.DateTime.Now.ToLongTimeString() & " : " & System.DateTime.Now.ToLongDateString(), logFileName)

            '''''Log Starting of Validation 
            CSVLog.WriteValidationLog("Validating CSV File: " & UploadCSVPath & " against mapping  : " & cboMappingList.SelectedItem, logFileName)

            ' The reader is closed explicitly after the loop and again in the Catch, since no
            ' Using block owns it.
            StreamCSVData = New StreamReader(UploadCSVPath)

            ' The header row is read and counted but never validated. Counting it keeps recNum
            ' equal to the physical line number shown in the logs.
            If ChkMrkFrstRowasHdr.Checked = True Then
                CSVRecord = StreamCSVData.ReadLine()
                recNum = recNum + 1
            End If
            ' Empty lines still increase recNum but are skipped, so they appear in neither the
            ' valid nor the invalid totals.
            Do While StreamCSVData.EndOfStream <> True
                CSVRecord = StreamCSVData.ReadLine
                recNum = recNum + 1
                If CSVRecord <> "" Then
                    If RBtnImport.Checked = True Then
                        IntRet = 0
                        blnValidTif = False
                        ' IntRet and blnValidTif are reset before each call so that a value from
                        ' the previous line cannot carry over.
                        iLineResult = ValidateImportDocCSV(CSVRecord, IntRet, blnValidTif, recNum, DataCSVFileName)
                        ' IntRet is summed as the TIF page count.
                        iTifPageCount += IntRet
                        ' Each non-blank import line counts as exactly one TIF, either valid or
                        ' invalid. The TIF total in the summary therefore equals the number of
                        ' non-blank lines.
                        If blnValidTif = True Then
                            iValidTifCount = iValidTifCount + 1
                        Else
                            iInvalidTifCount = iInvalidTifCount + 1
                        End If

                    ElseIf RBtnUpdate.Checked = True Then
                        ' Only the bulk-user validator returns a reason through ErrorMessage. For
                        ' update lines the INVALID log entry carries whatever ErrorMessage already
                        ' holds.
                        iLineResult = ValidateUpdateDocCSV(CSVRecord, recNum, DataCSVFileName)

                    ElseIf RBtnBulkUser.Checked = True Then
                        iLineResult = ValidateBulkUserCreation(CSVRecord, recNum, DataCSVFileName, ErrorMessage)
                    End If

                    ' Only -1 marks a line invalid; any other return is logged as valid. With no
                    ' task button checked, iLineResult keeps its starting value of 1, so every
                    ' line passes.
                    If iLineResult = -1 Then
                        ' blnError stays True once set, so a single invalid line makes the whole
                        ' file invalid.
                        blnError = True
                        iInValidLine = iInValidLine + 1
                        CSVLog.WriteValidationLog("Line No : " & recNum & " is  INVALID" & ":" & ErrorMessage, logFileName)
                    Else
                        CSVLog.WriteValidationLog("Line No : " & recNum & " is  VALID", logFileName)
                        iValidLine = iValidLine + 1
                    End If

                End If
            Loop
            ' The reader is closed and the form re-enabled before the summary is written and any
            ' dialog is shown.
            StreamCSVData.Close()
            Me.Enabled = True

            ' TIF totals are logged only for the import task. Line totals below are logged for
            ' every task.
            If RBtnImport.Checked = True Then
                CSVLog.WriteValidationLog("Total Number of TIF files are : " & (iValidTifCount + iInvalidTifCount), logFileName)
                CSVLog.WriteValidationLog("Number of valid TIF files are : " & iValidTifCount, logFileName)
                CSVLog.WriteValidationLog("Number of invalid TIF files are : " & iInvalidTifCount, logFileName)
                CSVLog.WriteValidationLog("Number of TIF Pages for scanned files are : " & iTifPageCount, logFileName)
            End If

            ' The total counts checked lines only, so it leaves out the header and any blank
            ' lines. For example, a file with a header, one blank line and 10 data lines reports
            ' 10.
            CSVLog.WriteValidationLog("Total Number of Lines in CSV file : " & iValidLine + iInValidLine, logFileName)
            CSVLog.WriteValidationLog("Number of valid Lines in CSV file : " & iValidLine, logFileName)
            CSVLog.WriteValidationLog("Number of invalid Lines in CSV file : " & iInValidLine, logFileName)
            CSVLog.WriteValidationLog("END GENERATING VALIDATION LOGS AT : " & System.DateTime.Now.ToLongTimeString() & " : " & System.DateTime.Now.ToLongDateString(), logFileName)
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If blnError = False Then
                messageshow = "The csv file : " & UploadCSVPath & " is VALID according to  mapping  : " & cboMappingList.SelectedItem
                System.Windows.Forms.MessageBox.Show(messageshow, "CSV Validation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                ' The validated mapping name is stored in glbMapping along with enabling cmdDone.
                cmdDone.Enabled = True
                glbMapping = cboMappingList.SelectedItem
            Else
                messageshow = "The csv file : " & UploadCSVPath & " is INVALID according to  mapping  : " & cboMappingList.SelectedItem
                System.Windows.Forms.MessageBox.Show(messageshow, "CSV Validation", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk)
                ' On failure cmdDone is disabled whatever the user answers, so an invalid file
                ' cannot be finished from this state.
                msgval = System.Windows.Forms.MessageBox.Show("Do you wish to see detailed logs ?", "CSV Validation", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                cmdDone.Enabled = False
                If msgval = System.Windows.Forms.DialogResult.Yes Then
                    ' Opens the validation log under appPath\ValidationLog in Notepad, maximized
                    ' and focused, without waiting for it to close.
                    vallogpath = "notepad.exe " + appPath + "\ValidationLog\" + logFileName
                    Shell(vallogpath, AppWinStyle.MaximizedFocus, False, -1)

                End If

            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch Ex As Exception
            ' Any exception re-enables the form and resets the cursor; without this the form would
            ' stay locked. The error goes to the general log rather than the validation log, and
            ' no message is shown.
            Me.Enabled = True
            Me.Cursor = System.Windows.Forms.Cursors.Default
            If StreamCSVData IsNot Nothing Then
                StreamCSVData.Close()
            End If
            CSVLog.WriteLog(Ex.Message)
            CSVLog.WriteLog(Ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 for a valid bulk-user line and -1 for an invalid one. Checks run in a fixed order
    ''' and stop at the first failure, whose reason is written to the error log and to sError.
    ''' </summary>
    Private Function ValidateBulkUserCreation(ByVal strInput As String, ByVal LineNumber As Integer, ByVal DataCSVFileName As String, ByRef sError As String) As Integer
        Dim CSVValue() As String
        Dim ErrFilePath As String
        Dim strAccExpDate As String
        Dim strEmailID As String
        Dim strFaxNo As String
        Dim strPwdExpIn As String
        Dim strPwdNvrExp As String
        Dim ValidationFlag As Integer = 1
        Dim strUserName As String
        Dim strDate() As String

        Try

            ' Field-level reasons go to "<csv name>_Error.log", while the caller writes the line
            ' verdicts to the _ValStatus log.
            ErrFilePath = DataCSVFileName + "_Error.log"
            Call GetCSVValuesInArray(strInput, CSVValue, "")
            ' The user name is read even for domain users, so a line with too few columns fails
            ' through the Catch before the domain check.
            strUserName = CSVValue(BulkUserInfo.UserNameFrom)

            ' For domain users every field check below is skipped and the line is accepted.
            If BulkUserInfo.ISDomainUser = "True" Then
                Return ValidationFlag
            End If

            ' Each optional column is checked only when its mapped index is not -1.
            If BulkUserInfo.EmailIdFrom <> -1 Then
                strEmailID = CSVValue(BulkUserInfo.EmailIdFrom)
                If strEmailID.Contains("@") = False Or strEmailID.Contains(".") = False Or strEmailID.EndsWith(".") Then
                    ValidationFlag = -1
                    CSVLog.WriteValidationLog("Email Id : " + strEmailID + ":is invalid at line number : " & LineNumber, ErrFilePath)
                    sError = "Email Id : " + strEmailID + ":  is invalid.  "
                    Return ValidationFlag
                End If
            End If

            If BulkUserInfo.PasswordNeverExpiresFrom <> -1 Then
                strPwdNvrExp = CSVValue(BulkUserInfo.PasswordNeverExpiresFrom)
                ' The comparison ignores case, so "true", "False" and "TRUE" are all accepted.
                If strPwdNvrExp.ToUpper() = "TRUE" Or strPwdNvrExp.ToUpper() = "FALSE" Then
                Else
                    ValidationFlag = -1
                    CSVLog.WriteValidationLog("PasswordNeverExpires : " + strPwdNvrExp + ": should only be True or False : " & LineNumber, ErrFilePath)
                    sError = "PasswordNeverExpires : " + strPwdNvrExp + ":should only be True or False. "
                    Return ValidationFlag
                End If
            End If

            If BulkUserInfo.PasswordExpiresInFrom <> -1 Then
                strPwdExpIn = CSVValue(BulkUserInfo.PasswordExpiresInFrom)
                ' A non-numeric value makes CInt throw, which the Catch turns into -1 with the
                ' exception text as the reason.
                If CInt(strPwdExpIn) > 30 Then
                    ValidationFlag = -1
                    CSVLog.WriteValidationLog("PasswordExpiresIn : " + strPwdExpIn + ":cannot be greater than 30 at line number : " & LineNumber, ErrFilePath)
                    sError = "PasswordExpiresIn : " + strPwdExpIn + ":cannot be greater than 30. "
                    Return ValidationFlag
                End If
            End If

            If BulkUserInfo.FaxNoFrom <> -1 Then
                strFaxNo = CSVValue(BulkUserInfo.FaxNoFrom)
                ' The fax value must pass IsStrictlyNumeric; the result of that check alone
                ' decides this step.
                If IsStrictlyNumeric(strFaxNo) = False Then
                    ValidationFlag = -1
                    CSVLog.WriteValidationLog("FaxNo : " + strFaxNo + "is invalid number: :" & LineNumber, ErrFilePath)
                    sError = "FaxNo : " + strFaxNo + ":is invalid number. "
                    Return ValidationFlag
                End If
            End If

            If BulkUserInfo.AccountExpiresInFrom <> -1 Then
                strAccExpDate = CSVValue(BulkUserInfo.AccountExpiresInFrom)
                ' The value is rearranged from day-month-year into year-month-day, so after the
                ' split index 0 is the year, index 1 the month and index 2 the day.
                strAccExpDate = ConvertDateFormat(strAccExpDate, "dd-mm-yyyy")
                strDate = strAccExpDate.Split("-")
                ' The year must lie between 1000 and DateTime.MaxValue.Year (9999), and the month
                ' between 1 and 12. OrElse means DaysInMonth runs only when both are in range,
                ' which keeps it from throwing on a month such as 13. For example, day 31 in month
                ' 2 exceeds 28 or 29 and fails.
                If (CInt(strDate(0)) > DateTime.MaxValue.Year Or CInt(strDate(0)) < 1000) Or _
                   (CInt(strDate(1)) > 12 Or CInt(strDate(1)) < 1) OrElse _
                   (CInt(strDate(2)) > DateTime.DaysInMonth(CInt(strDate(0)), CInt(strDate(1)))) Then
                    ValidationFlag = -1
                    CSVLog.WriteValidationLog("Account Expiry Date : " + strAccExpDate + ": should only be of Date Type : " & LineNumber, ErrFilePath)
                    sError = "Account Expiry Date : " + strAccExpDate + ":should only be of Date Type. "
                    Return ValidationFlag
                End If
            End If

            ' Reaching this point means every mapped check passed, and ValidationFlag is still 1.
            Return ValidationFlag

        Catch ex As Exception
            CSVLog.WriteLog(ex.Message)
            CSVLog.WriteLog(ex.StackTrace)
            ' A row that cannot be checked (too few columns, non-numeric value) is invalid.
            sError = ex.Message
            Return -1
        End Try

    End Function


#End Region


End Class
