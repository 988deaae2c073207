Imports System.IO
Imports System.Net
Imports System.Net.Security

''' <summary>
''' Form that collects a customer ID, install code and destination folder. It downloads an install
''' file from a web service, writes it into the folder, and then offers to run it, or to request a
''' new code when the service reports the code expired.
''' </summary>
Public Class formProductDownloader
    ''' <summary>
    ''' Separator for the status string that PD_JSON_GetStream builds and the download handler
    ''' splits. For example, a header "Setup.exe|P1" yields "SUCCESS|Setup.exe|P1", which splits
    ''' into three fields.
    ''' </summary>
    Private Const pcPiping = "|"
    ''' <summary>
    ''' Status tokens compared against the first pipe field of a response; any other first field
    ''' falls to the Case Else message.
    ''' </summary>
    Private Const PSJSON_Success = "SUCCESS"
    Private Const PSJSON_Error = "ERROR"
    Private Const PSJSON_Warning = "WARNING"
    Private Const pcOK = 1

    ''' <summary>
    ''' True only while ClearForm rewrites the text boxes, so the TextChanged handlers skip
    ''' SetButtonStatus for each intermediate assignment.
    ''' </summary>
    Private InFormLoad As Boolean
    ''' <summary>
    ''' Set only after the file has been fully copied and flushed; SetButtonStatus uses it to enable
    ''' the run button.
    ''' </summary>
    Private IsSuccess As Boolean
    ''' <summary>
    ''' Set when the service answers WARNING; SetButtonStatus uses it to enable the new-code button.
    ''' </summary>
    Private AccessCodeExpired As Boolean
    ''' <summary>
    ''' Full path of the saved file, built from the chosen folder and the server's file name; later
    ''' passed to Process.Start.
    ''' </summary>
    Private InstallFileFQPN As String
    ''' <summary>
    ''' Taken from the third field of a SUCCESS or WARNING response and sent with the new-code
    ''' request; an ERROR response leaves the previous value in place.
    ''' </summary>
    Private ProductID As String

    Private Sub formProductDownloader_Load(sender As Object, e As EventArgs) Handles Me.Load
        'Make the email link an email link.
        llblEmail.Links.Add(0, 23, "mailto:support@obrera.example")
        'Prevent any text from being selected in the Instructions box.
        tboxInstructions.SelectionStart = 0
        ' A zero-length selection at position 0 leaves no text highlighted when the form opens.
        tboxInstructions.SelectionLength = 0
        'Initialize the form.
        ClearForm()
        'Set the enabled/accessibility status of buttons and text boxes accordingly.
        SetButtonStatus()
    End Sub

    ''' <summary>
    ''' Derives every control state from the current inputs and the two result flags. An empty
    ''' message box means no result is shown yet (input phase); a non-empty one locks the inputs
    ''' until Clear.
    ''' </summary>
    Private Sub SetButtonStatus()
        'Set the enabled/accessibility status of buttons and text boxes accordingly.
        If Trim(tboxCustomerID.Text) = "" Or Trim(tboxInstallCode.Text) = "" Or tboxDestinationFolder.Text = "" Then
            ' Download needs all three inputs; ID and code are trimmed, so whitespace alone counts
            ' as empty, while the folder is compared untrimmed.
            butnDownload.Enabled = False
        Else
            butnDownload.Enabled = True
        End If
        ' Every path through the download handler writes tboxMessage, so a non-empty message marks
        ' the result phase.
        If Trim(tboxMessage.Text) = "" Then
            butnDestinationFolder.Enabled = True
            tboxCustomerID.ReadOnly = False
            tboxInstallCode.ReadOnly = False
            butnClear.Enabled = False
            butnRunInstallFile.Enabled = False
            butnNewInstallCode.Enabled = False
        Else
            butnDestinationFolder.Enabled = False
            ' Inputs stay read-only so the shown result keeps matching the values that produced
            ' it; only Clear reopens them.
            tboxCustomerID.ReadOnly = True
            tboxInstallCode.ReadOnly = True
            butnClear.Enabled = True
            If IsSuccess = True Then
                butnRunInstallFile.Enabled = True
            Else
                butnRunInstallFile.Enabled = False
            End If
            If AccessCodeExpired = True Then
                butnNewInstallCode.Enabled = True
            Else
                butnNewInstallCode.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' With RetainRequestInfo True, the ID, code and folder are kept so the user can correct and
    ''' resend them. Callers must call SetButtonStatus afterwards, since this routine does not.
    ''' </summary>
    Private Sub ClearForm(Optional ByVal RetainRequestInfo As Boolean = False)
        ' Without this flag each assignment below would trigger SetButtonStatus through the
        ' TextChanged handlers.
        InFormLoad = True                                                           'Disable the normal flow of button status control.
        'Clear form (for initial form load or a Clear/Reset)
        If RetainRequestInfo = False Then
            tboxCustomerID.Text = ""
            tboxInstallCode.Text = ""
            tboxDestinationFolder.Text = ""
        End If
        ' Emptying the message returns SetButtonStatus to the input phase.
        tboxMessage.Text = ""
        IsSuccess = False
        AccessCodeExpired = False
        InFormLoad = False                                                          'Enable the normal flow of button status control.
    End Sub

    Private Sub butnDestinationFolder_Click(sender As Object, e As EventArgs) Handles butnDestinationFolder.Click
        'Select the destination folder for the Install.exe file.
        dlogSelectFolder.SelectedPath = Directory.GetCurrentDirectory
        If dlogSelectFolder.ShowDialog() = Windows.Forms.DialogResult.OK Then
            tboxDestinationFolder.Text = dlogSelectFolder.SelectedPath
            ' Refresh so Download becomes enabled once the folder, the last of the three inputs,
            ' is filled.
            SetButtonStatus()
        End If
    End Sub

    Private Sub tboxCustomerID_TextChanged(sender As Object, e As EventArgs) Handles tboxCustomerID.TextChanged
        ' During ClearForm these events fire for each assignment; they are skipped until the flag
        ' is cleared.
        If InFormLoad = False Then      'Only run this if in user flow.
            SetButtonStatus()
        End If
    End Sub

    Private Sub tboxInstallCode_TextChanged(sender As Object, e As EventArgs) Handles tboxInstallCode.TextChanged
        If InFormLoad = False Then      'Only run this if in user flow.
            SetButtonStatus()
        End If
    End Sub

    Private Sub butnDownload_Click(sender As Object, e As EventArgs) Handles butnDownload.Click
        'Build the TaskURL
        Dim PSInstallFileInfo As String = ""
        Dim InstallFileStream As Stream = Nothing
        Dim TaskURL As String = "http://psapi.obrera.example/PS_api/ManageLicense/InstallFile" &
            "?CustomerID=" & Trim(tboxCustomerID.Text) &
            "&InstallCode=" & tboxInstallCode.Text &
            "&DestinationFolder=" & tboxDestinationFolder.Text
        'Initialize for download.
        IsSuccess = False
        ' Reset so a failed attempt cannot leave the run or new-code button enabled from a
        ' previous result; Download stays available in the result phase.
        AccessCodeExpired = False

        'Do the download and copy the results to the destination folder (if received).
        If PD_JSON_GetStream(TaskURL, PSInstallFileInfo, InstallFileStream) = True Then
            ' ERROR responses carry their message at index 1; SUCCESS and WARNING carry the
            ' product ID at index 2.
            Dim PSInstallFileInfoArray() As String = Split(PSInstallFileInfo, pcPiping)
            Select Case PSInstallFileInfoArray(0)
                Case PSJSON_Success
                    ' Path.GetFileName drops any directory part of the server-supplied name, so
                    ' "a\b\Setup.exe" becomes "Setup.exe" inside the chosen folder.
                    InstallFileFQPN = tboxDestinationFolder.Text & "\" & Path.GetFileName(PSInstallFileInfoArray(1))
                    Dim fs As FileStream = Nothing
                    Try
                        ' FileMode.Create replaces an existing file of the same name.
                        fs = New FileStream(InstallFileFQPN, FileMode.Create, FileAccess.Write)
                        InstallFileStream.CopyTo(fs)
                        fs.Flush()
                        ' Reached only if the copy and flush complete; any exception skips it and
                        ' leaves IsSuccess False.
                        IsSuccess = True
                        tboxMessage.Lines = {"Success!", "", "InstallFile: " & InstallFileFQPN}
                    Catch ex As Exception
                        tboxMessage.Lines = {"Error: " & ex.Message, "", "Make corrections, try again if a possible intermittent issue, or contact ObreRa."}
                    Finally
                        ' fs is still Nothing when the FileStream constructor threw, so only an
                        ' opened file is closed; the response stream is closed in every case.
                        If fs IsNot Nothing Then
                            fs.Close()
                        End If
                        InstallFileStream.Close()
                    End Try
                    ProductID = PSInstallFileInfoArray(2)
                Case PSJSON_Warning
                    ' WARNING means the install code has expired; this flag enables the new-code
                    ' button after SetButtonStatus.
                    AccessCodeExpired = True
                    tboxMessage.Lines = {"InstallCode Expired!", "", "Use the 'Request A New InstallCode' button or contact ObreRa."}
                    ProductID = PSInstallFileInfoArray(2)
                Case PSJSON_Error
                    tboxMessage.Lines = {"Error: " & PSInstallFileInfoArray(1), "", "Make corrections, try again if a possible intermittent issue, or contact ObreRa."}
                Case Else
                    tboxMessage.Lines = {"Unknown error!  Contact ObreRa."}
            End Select
        Else
            ' Reached only when all three request attempts threw.
            tboxMessage.Lines = {"Error contacting PS Server!  Please try again and if the issue continues, contact ObreRa."}
        End If

        'Set the Status for the form controls based on the download status.
        SetButtonStatus()
    End Sub

    Private Sub butnClear_Click(sender As Object, e As EventArgs) Handles butnClear.Click
        ' Keeps the request inputs, clears the result and flags, then SetButtonStatus unlocks the
        ' inputs for another attempt.
        ClearForm(True)
        SetButtonStatus()
    End Sub

    Private Sub butnRunInstallFile_Click(sender As Object, e As EventArgs) Handles butnRunInstallFile.Click
        'Optionally run the Install File.
        If MsgBox("PS.PD will be closed and the InstallFile process will be started.  Select OK to continue or Cancel to return to PS.PD.", MsgBoxStyle.OkCancel, "PS.PD Information") = MsgBoxResult.Ok Then
            ' The button is enabled only when IsSuccess is True, so InstallFileFQPN holds the path
            ' just written; the file is started through the shell and the form closes.
            Process.Start(InstallFileFQPN)
            Me.Close()
        Else
            MsgBox("Run Install File cancelled.", MsgBoxStyle.OkOnly, "PS.PD Information")
        End If
    End Sub

    Private Sub butnNewInstallCode_Click(sender As Object, e As EventArgs) Handles butnNewInstallCode.Click
        'Request a new InstallCode.
        Dim PSJSON_Response As String = ""
        ' ProductID comes from the last SUCCESS or WARNING response; the email body is fixed text.
        Dim TaskURL As String = "http://psapi.obrera.example/PS_api/EmailNotify" &
            "?ProductID=" & ProductID &
            "&CustomerID=" & tboxCustomerID.Text &
            "&EmailBody=New InstallCode Requested"
        ' InStr is 1-based, so the check requires the response to begin with SUCCESS; PD_JSON_Get
        ' has already stripped quotes, so a JSON string "SUCCESS" matches.
        If (PD_JSON_Get(TaskURL, PSJSON_Response) = True) AndAlso (InStr(PSJSON_Response, PSJSON_Success) = 1) Then
            MsgBox("New InstallCode request successful!  The new InstallCode will be sent via the email or text used previously.  If an alternative delivery is desired, please contact ObreRa.", MsgBoxStyle.OkOnly, "PS.PD Information")
        Else
            MsgBox("New InstallCode request failed!  Please try again or contact ObreRa directly to request the new InstallCode.", MsgBoxStyle.OkOnly, "PS.PD Information")
        End If
    End Sub

    ''' <summary>
    ''' LinkData is the mailto target added in Load; Process.Start hands it to the default mail
    ''' handler.
    ''' </summary>
    Private Sub llblEmail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llblEmail.LinkClicked
        'Open the email link in the mail program.
        Process.Start(e.Link.LinkData.ToString)
    End Sub

    ''' <summary>
    ''' Makes up to three attempts. It returns True with the body on the first success, or False
    ''' after the third failure with ResponseText holding the last exception message. The result
    ''' starts True and is cleared only in the catch of the final iteration.
    ''' </summary>
    Private Function PD_JSON_Get(ByVal TaskURL As String, ByRef ResponseText As String) As Boolean
        'Run the requested TASK and return the resulting JSON string.
        PD_JSON_Get = True
        Dim LoopCount As Integer
        ' Starts at 30 seconds; only timeout failures raise it, so the attempts can run at 30000,
        ' 40000 and 50000 ms.
        Dim psTimeOut As Integer = 30000        'Timeout in milliseconds
        For LoopCount = 0 To 2
            Try
                Dim HTTPrequest As WebRequest = WebRequest.Create(TaskURL)
                HTTPrequest.Method = "Get"
                HTTPrequest.ContentLength = 0
                HTTPrequest.ContentType = "application/json; charset=UTF-8"
                HTTPrequest.Timeout = psTimeOut                                     'Set the current timeout value
                HTTPrequest.AuthenticationLevel = AuthenticationLevel.None

                Dim ResponseStream As Stream = HTTPrequest.GetResponse.GetResponseStream
                Dim HTTPreader As New StreamReader(ResponseStream)
                ' Removes every double quote, so a JSON string body "SUCCESS" becomes SUCCESS;
                ' quotes inside the text are removed as well.
                ResponseText = Replace(HTTPreader.ReadToEnd, """", "")              'Remove the quotes
                HTTPreader.Close()
            Catch ex As Exception
                If LoopCount = 2 Then PD_JSON_Get = False
                ResponseText = ex.Message
                ' The message is upper-cased so either spelling of a timeout matches regardless of
                ' case.
                If InStr(UCase(ResponseText), "TIMEOUT") > 0 Or InStr(UCase(ResponseText), "TIMED OUT") > 0 Then
                    psTimeOut = psTimeOut + 10000                                   'Just add another 10 seconds to the timeout
                End If
                ' Any failure moves to the next attempt; on the last attempt the loop simply ends.
                Continue For
            End Try
            ' Leaves the loop after a successful read so no further requests are sent.
            Exit For
        Next
    End Function

    ''' <summary>
    ''' Works like PD_JSON_Get, but a non-empty PSInstallFileInfo header marks the body as the
    ''' install file. In that case the open response stream is handed to the caller, who must close
    ''' it; otherwise the body is read as status text.
    ''' </summary>
    Private Function PD_JSON_GetStream(ByVal TaskURL As String, ByRef ResponseText As String, ByRef ResponseStream As Stream) As Boolean
        'Run the requested TASK and return the resulting JSON string.
        PD_JSON_GetStream = True
        Dim LoopCount As Integer
        Dim psTimeOut As Integer = 30000        'Timeout in milliseconds
        Dim HTTPresponse As HttpWebResponse
        For LoopCount = 0 To 2
            Try
                Dim HTTPrequest As WebRequest = WebRequest.Create(TaskURL)
                HTTPrequest.Method = "Get"
                HTTPrequest.ContentLength = 0
                HTTPrequest.ContentType = "application/json; charset=UTF-8"
                HTTPrequest.Timeout = psTimeOut                                     'Set the current timeout value
                HTTPrequest.AuthenticationLevel = AuthenticationLevel.None

                Dim HTTPheader As String
                HTTPresponse = CType(HTTPrequest.GetResponse, HttpWebResponse)
                HTTPheader = HTTPresponse.GetResponseHeader("PSInstallFileInfo")
                ResponseStream = HTTPresponse.GetResponseStream
                ' Prefixing SUCCESS and the pipe gives the file case the same "STATUS|field|field"
                ' shape as the status responses the caller splits.
                If (IsNothing(HTTPheader) = False) AndAlso (Trim(HTTPheader) <> "") Then 'Success
                    ResponseText = PSJSON_Success & pcPiping & HTTPheader
                Else
                    ' Closing the reader also closes the response stream, so the returned stream
                    ' is usable only in the header case, which is the only case the caller reads
                    ' it.
                    Dim HTTPreader As New StreamReader(ResponseStream)
                    ResponseText = Replace(HTTPreader.ReadToEnd, """", "")
                    HTTPreader.Close()
                End If
            Catch ex As Exception
                ' Same rules as PD_JSON_Get: False only after the third failure, with the timeout
                ' raised by 10 seconds after each timeout message.
                If LoopCount = 2 Then PD_JSON_GetStream = False
                ResponseText = ex.Message
                If InStr(UCase(ResponseText), "TIMEOUT") > 0 Or InStr(UCase(ResponseText), "TIMED OUT") > 0 Then
                    psTimeOut = psTimeOut + 10000                                   'Just add another 10 seconds to the timeout
                End If
                Continue For
            End Try
            Exit For
        Next
    End Function
End Class
