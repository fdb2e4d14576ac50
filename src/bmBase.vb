Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Text

''' <summary>
''' Shared globals and helpers: ini access, captions, log and error files, Nothing/DBNull-safe
''' string and number helpers, processes, mail and the program update.
''' </summary>
Public Module bmBase
    Public gINIFile As String = ""
    Public gLOGFile As String = ""
    Public gERRFile As String = ""
    Public gCntStr As String = ""
    Public goFC As FitsConnection
    Public gCalendar As String = "yyyy/MM/dd" '日期顯示格式

    ''' <summary>
    ''' Sets the ini, log and error files in folder psPath; a relative folder counts from the
    ''' program's folder.
    ''' </summary>
    Public Sub InitGlobal(ByVal psIniName As String, ByVal psPath As String)
        Dim sPath As String = Path.GetFullPath(Path.Combine(App.Path, psPath))
        gINIFile = Path.Combine(sPath, psIniName)
        gLOGFile = Path.Combine(sPath, App.EXEName & ".log")
        gERRFile = Path.Combine(sPath, App.EXEName & ".Err")
    End Sub

    ''' <summary>
    ''' Value of psKey in section psSection of the ini file, "" when absent.
    ''' </summary>
    Public Function getIni(ByVal psFile As String, ByVal psSection As String, ByVal psKey As String) As String
        Dim bSection As Boolean = False
        If Not FileExists(psFile) Then Return ""
        For Each sLine As String In File.ReadAllLines(psFile)
            sLine = sLine.Trim
            If sLine.StartsWith("[") Then
                bSection = IsIniSection(sLine, psSection)
            ElseIf bSection AndAlso IsIniKey(sLine, psKey) Then
                Return Mid(sLine, InStr(sLine, "=") + 1).Trim
            End If
        Next
        Return ""
    End Function

    ''' <summary>True when the trimmed line is the header of section psSection, case ignored.</summary>
    Private Function IsIniSection(ByVal psLine As String, ByVal psSection As String) As Boolean
        Return String.Equals(psLine.Trim("["c, "]"c).Trim, psSection, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>True when the trimmed line sets key psKey, case ignored.</summary>
    Private Function IsIniKey(ByVal psLine As String, ByVal psKey As String) As Boolean
        Return InStr(psLine, "=") > 0 AndAlso String.Equals(LeftFS(psLine, InStr(psLine, "=") - 1).Trim, psKey, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Value of psKey in section [PARAM] of gINIFile.
    ''' </summary>
    Public Function getIni(ByVal psKey As String) As String
        Return getIni(gINIFile, "PARAM", psKey)
    End Function

    ''' <summary>
    ''' Writes psKey into section [PARAM] of gINIFile, adding the file, the section or the key when
    ''' absent and keeping every other line.
    ''' </summary>
    Public Sub putIni(ByVal psKey As String, ByVal psValue As String)
        Dim oLines As New List(Of String)
        Dim iSection As Integer = -1
        Dim i As Integer
        If FileExists(gINIFile) Then oLines.AddRange(File.ReadAllLines(gINIFile))
        For i = 0 To oLines.Count - 1
            Dim sLine As String = oLines(i).Trim
            If sLine.StartsWith("[") Then
                If iSection >= 0 Then Exit For
                If IsIniSection(sLine, "PARAM") Then iSection = i
            ElseIf iSection >= 0 AndAlso IsIniKey(sLine, psKey) Then
                oLines(i) = psKey & "=" & psValue
                File.WriteAllLines(gINIFile, oLines)
                Exit Sub
            End If
        Next
        If iSection < 0 Then
            oLines.Add("[PARAM]")
            i = oLines.Count
        End If
        ' i is the line after the section's last line; blank lines before the next section stay below the key.
        Do While i > iSection + 1 AndAlso oLines(i - 1).Trim = ""
            i = i - 1
        Loop
        oLines.Insert(i, psKey & "=" & psValue)
        File.WriteAllLines(gINIFile, oLines)
    End Sub

    ''' <summary>
    ''' The text to show for psText: key psText of the ini's [TITLE] section when set, else psText.
    ''' </summary>
    Public Function _T(ByVal psText As String, ByVal psDefault As String) As String
        Dim sTitle As String = getIni(gINIFile, "TITLE", psText)
        If sTitle = "" Then Return psText
        Return sTitle
    End Function

    ''' <summary>
    ''' Sets the Text of ctl and of every control under it through _T.
    ''' </summary>
    Public Sub initCaption(ByVal ctl As Control)
        ctl.Text = _T(ctl.Text, "")
        For Each oChild As Control In ctl.Controls
            initCaption(oChild)
        Next
    End Sub

    ''' <summary>
    ''' Appends one time-stamped line to psFile, gLOGFile when omitted.
    ''' </summary>
    Public Sub WriteLog(ByVal psMsg As String, Optional ByVal psFile As String = "")
        On Error GoTo Err_Handler
        If psFile = "" Then psFile = gLOGFile
        File.AppendAllText(psFile, Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & psMsg & vbNewLine)
        Exit Sub
Err_Handler:
        ErrorSave("WriteLog", psFile)
    End Sub

    Public Sub ErrorProc(ByVal psProc As String)
        ErrorSave(psProc, "")
    End Sub

    ''' <summary>
    ''' Appends the time, psProc, Err.Number, Err.Description and psInfo to gERRFile. No dialog, so
    ''' the unattended timer never blocks.
    ''' </summary>
    Public Sub ErrorSave(ByVal psProc As String, ByVal psInfo As String)
        Dim sMsg As String = Format(Now, "yyyy-MM-dd HH:mm:ss") & " " & psProc & " Err " & Err.Number & ":" & Err.Description & " " & psInfo
        Try
            File.AppendAllText(gERRFile, sMsg & vbNewLine)
        Catch ex As Exception
        End Try
    End Sub

    Public Function LeftFS(ByVal pvStr As Object, ByVal piLen As Integer) As String
        If IsNothing(pvStr) OrElse IsDBNull(pvStr) Then Return ""
        Return Strings.Left(CStr(pvStr), piLen)
    End Function

    Public Function RightFS(ByVal pvStr As Object, ByVal piLen As Integer) As String
        If IsNothing(pvStr) OrElse IsDBNull(pvStr) Then Return ""
        Return Strings.Right(CStr(pvStr), piLen)
    End Function

    Public Function FormatFS(ByVal pvValue As Object, ByVal psFormat As String) As String
        If IsNothing(pvValue) OrElse IsDBNull(pvValue) Then Return ""
        Return Format(pvValue, psFormat)
    End Function

    Public Function ValFS(ByVal pvValue As Object) As Double
        If IsNothing(pvValue) OrElse IsDBNull(pvValue) Then Return 0
        If IsNumeric(pvValue) AndAlso Not TypeOf pvValue Is String Then Return CDbl(pvValue)
        Return Val(CStr(pvValue))
    End Function

    Public Function CVDate(ByVal pvValue As Object) As Date
        If IsNothing(pvValue) OrElse IsDBNull(pvValue) Then Return Nothing
        Return CDate(pvValue)
    End Function

    Public Function FileExists(ByVal psPath As String) As Boolean
        Return File.Exists(psPath)
    End Function

    Public Function DirExists(ByVal psPath As String) As Boolean
        Return Directory.Exists(psPath)
    End Function

    Public Sub DoEvents()
        Application.DoEvents()
    End Sub

    Public Sub DisplblMsg(ByVal pLabel As Label, ByVal psMsg As String, ByVal piMode As Integer)
        pLabel.Text = psMsg
    End Sub

    ''' <summary>
    ''' Opens the text file in the desktop's viewer.
    ''' </summary>
    Public Sub OpenTxtFile(ByVal psFile As String)
        Try
            Process.Start(psFile)
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono on Linux starts no viewer for a document itself: the desktop's opener does.
            Process.Start("xdg-open", """" & psFile & """")
        End Try
    End Sub

    ''' <summary>
    ''' Enter or Down moves the focus to the next control of the form that holds the focus, Up to
    ''' the previous.
    ''' </summary>
    Public Sub KeyMove(ByVal pKeyCode As Keys)
        For Each oForm As Form In Application.OpenForms
            If oForm.ContainsFocus Then
                If pKeyCode = Keys.Enter Or pKeyCode = Keys.Down Then
                    oForm.SelectNextControl(oForm.ActiveControl, True, True, True, True)
                ElseIf pKeyCode = Keys.Up Then
                    oForm.SelectNextControl(oForm.ActiveControl, False, True, True, True)
                End If
                Exit Sub
            End If
        Next
    End Sub

    Public Function IsProcessRunning(ByVal psName As String) As Boolean
        For Each oProc As Process In Process.GetProcesses
            Try
                If String.Equals(oProc.ProcessName, psName, StringComparison.OrdinalIgnoreCase) Then Return True
            Catch ex As InvalidOperationException
                ' The process ended while the list was read.
            End Try
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shows the running processes, name and id, one a line.
    ''' </summary>
    Public Sub ListProcessRunning()
        Dim sList As New StringBuilder
        For Each oProc As Process In Process.GetProcesses
            Try
                sList.AppendLine(oProc.ProcessName & vbTab & oProc.Id)
            Catch ex As InvalidOperationException
                ' The process ended while the list was read.
            End Try
        Next
        frmMsg.ShowMsg(sList.ToString, "", False)
    End Sub

    ''' <summary>
    ''' Runs psCmd (first word the program, the rest its arguments) in the program's folder, waits
    ''' for it and returns what it printed.
    ''' </summary>
    Public Function CmdRunRead(ByVal psCmd As String) As String
        Dim iPos As Integer = InStr(psCmd & " ", " ")
        Dim oInfo As New ProcessStartInfo(LeftFS(psCmd, iPos - 1), Mid(psCmd & " ", iPos + 1).Trim)
        oInfo.WorkingDirectory = App.Path
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardOutput = True
        oInfo.CreateNoWindow = True
        Using oProc As Process = Process.Start(oInfo)
            Dim sOut As String = oProc.StandardOutput.ReadToEnd
            oProc.WaitForExit()
            Return sOut
        End Using
    End Function

    ''' <summary>
    ''' Sends one UTF-8 mail through [PARAM] SmtpServer/SmtpPort from psLogin to the recipients in
    ''' psTo (split on ; and ,), with each non-empty attachment path attached. True when sent.
    ''' </summary>
    Public Function SendSMTP(ByVal psLogin As String, ByVal psPwd As String, ByVal psTo As String, ByVal psSubject As String, ByVal psBody As String, ByVal psAttach1 As String, ByVal psAttach2 As String) As Boolean
        Try
            Using oMail As New MailMessage
                oMail.From = New MailAddress(psLogin)
                For Each sTo As String In psTo.Split(";"c, ","c)
                    If sTo.Trim <> "" Then oMail.To.Add(sTo.Trim)
                Next
                oMail.Subject = psSubject
                oMail.SubjectEncoding = Encoding.UTF8
                oMail.Body = psBody
                oMail.BodyEncoding = Encoding.UTF8
                For Each sFile As String In {psAttach1, psAttach2}
                    If sFile <> "" Then oMail.Attachments.Add(New Attachment(sFile))
                Next
                Dim oSmtp As New SmtpClient(getIni("SmtpServer"), CInt(ValFS(getIni("SmtpPort"))))
                oSmtp.Credentials = New NetworkCredential(psLogin, psPwd)
                oSmtp.Send(oMail)
            End Using
            Return True
        Catch ex As Exception
            ErrorSave("SendSMTP", ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Downloads psFileName from [PARAM] FTPUrl into the program folder, keeping the old file as
    ''' .bak. The result is logged and, when pbShowMsg, shown with frmMsg.
    ''' </summary>
    Public Function FTPUpdateProg(ByVal psFileName As String, ByVal pbShowMsg As Boolean) As Boolean
        Dim sFile As String = Path.Combine(App.Path, psFileName)
        Dim sBak As String
        Dim sMsg As String
        Dim bOK As Boolean = False
        ' The program file keeps the name it has, whatever the case of psFileName.
        For Each sExist As String In Directory.GetFiles(App.Path)
            If String.Equals(Path.GetFileName(sExist), psFileName, StringComparison.OrdinalIgnoreCase) Then sFile = sExist
        Next
        sBak = Path.ChangeExtension(sFile, ".bak")
        Try
            Dim oReq As FtpWebRequest = WebRequest.Create(getIni("FTPUrl").TrimEnd("/"c) & "/" & psFileName)
            oReq.Method = WebRequestMethods.Ftp.DownloadFile
            oReq.Credentials = New NetworkCredential(getIni("FTPUser"), getIni("FTPPwd"))
            Using oResp As WebResponse = oReq.GetResponse, oStream As Stream = oResp.GetResponseStream, oNew As FileStream = File.Create(sFile & ".new")
                oStream.CopyTo(oNew)
            End Using
            If FileExists(sBak) Then File.Delete(sBak)
            If FileExists(sFile) Then File.Move(sFile, sBak)
            File.Move(sFile & ".new", sFile)
            sMsg = "程式更新完成:" & sFile
            bOK = True
        Catch ex As Exception
            sMsg = "程式更新失敗:" & psFileName & " " & ex.Message
            ErrorSave("FTPUpdateProg", ex.Message)
        End Try
        WriteLog(sMsg)
        If pbShowMsg Then frmMsg.ShowMsg(sMsg, "", False)
        Return bOK
    End Function

End Module
