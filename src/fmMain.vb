' Runs a monitoring form that, once a day at a configured HH:mm minute, reports by mail how many
' stores' sales records reached the database for the operating date and which stores are missing.
' initForm calls InitGlobal, then reads the settings from AutoHQM.ini and the registry into the
' ms* fields. Timer1 polls every second, and CheckRunTime lets one tick per scheduled minute
' through. That tick runs GetOPDate, GetMailContent and then SendSMTP. writeFG records each step
' both in the on-screen grid and in the log file. The settings tab validates edits with CheckTime,
' saves them and overwrites the same ms* fields, so the running timer uses new values without a
' restart.
Imports System.IO
Imports System.Windows.Forms
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Public Class fmMain
    ''' <summary>
    ''' Messages queued here are drained into the log by Timer1_Tick, oldest (index 0) first.
    ''' </summary>
    Dim mMsgList As New List(Of String) '存回報的傳輸訊息
    Dim msVerID As String = "R.220614"
    Dim msUTF8MODE As String '字串要使用UTF.8編碼
    Dim msSmtpLogin As String
    Dim msSmtpPWD As String
    Dim msAutoMailTime As String
    Dim msMailTo As String
    Private msCntStrMenu As String = ""
    Dim sockServer As TcpListener '宣告一個“掛起”的通訊端
    Dim miPortNo As Integer
    Dim miThreadCount As Integer
    Private Sub StopService()
    End Sub
    ''' <summary>
    ''' Only logs a start entry to the grid and log; the two name/IP locals are not used further.
    ''' </summary>
    Private Sub StartService()
        On Error GoTo Err_Handler
        Dim msName As String = ""
        Dim msIP As String = ""

        writeFG("啟動", "StartService")

        Exit Sub
Err_Handler:
        ErrorProc("StartService")
        Resume Next
    End Sub
    ''' <summary>
    ''' Runs once from fmMain_Load, and the order matters: InitGlobal must run before getIni and
    ''' gCntStr are read, because it sets up gINIFile and the other shared globals those reads
    ''' depend on.
    ''' </summary>
    Private Sub initForm()
        On Error GoTo Err_Handler
        Dim tooltip1 As New System.Windows.Forms.ToolTip()
        tooltip1.SetToolTip(lblProgID, App.UpdateDate)

        lblProgID.Text = msVerID
        lblDate.Text = Format(Date.Today, "yyyy/MM/dd")
        '初始共用變數
        InitGlobal("AutoHQM.ini", ".")
        ' gCntStr is the shared database connection string that GetMailContent later opens with
        ' FitsConnection.
        gCntStr = getIni(gINIFile, "PARAM", "GCNT")
        Me.Cursor = Cursors.WaitCursor
        ' The grid starts with only the header row; writeFG appends tab-separated rows that fill
        ' these three columns.
        With Me.fgList
            .Rows = 1
            .Cols = 3
            .set_TextMatrix(0, 0, " Time")
            .set_TextMatrix(0, 1, " Type")
            .set_TextMatrix(0, 2, " Message")
            .set_ColWidth(0, 180)
            .set_ColWidth(1, 120)
            .set_ColWidth(2, 420)
        End With
        Dim sTITLE As String = _T("啟動參數", "")
        msAutoMailTime = getIni("AutoMailTime")
        msSmtpLogin = getIni("SmtpLogin")
        ' The SMTP password is kept in the registry under "BHQ" and the executable name, not in
        ' the ini file; cmdSetup_Click writes it back to the same place.
        msSmtpPWD = GetSetting("BHQ", App.EXEName, "SmtpPWD", "")
        msMailTo = getIni("MailTo")
        msAutoMailTime = getIni("AutoMailTime")
        '2. 啟動參數顯示
        If msAutoMailTime = "" Then msAutoMailTime = "06:00"
        txtAutoMailTime.Text = msAutoMailTime
        txtSmtpLogin.Text = msSmtpLogin
        txtSmtpPWD.Text = msSmtpPWD
        txtMailTo.Text = msMailTo

        writeFG(sTITLE, "SmtpLogin:" & msSmtpLogin)
        writeFG(sTITLE, "AutoMailTime:" & msAutoMailTime)
        writeFG(sTITLE, "MailTo:" & msMailTo)
        If msSmtpPWD = "" Then
            writeFG(sTITLE, "未設定電子郵箱登入密碼")
        End If
        '5. 顯示MSSQL資料庫
        writeFG(sTITLE, System.Text.RegularExpressions.Regex.Replace(If(gCntStr, ""), "(?i)(password|pwd)\s*=[^;]*", "$1=****"))

        '5. 顯示本機IP
        Dim hostInfo As IPHostEntry = Dns.GetHostEntry(Dns.GetHostName)
        Dim myIP As IPAddress
        Dim sIP As String
        For Each myIP In hostInfo.AddressList
            ' Only IPv4 addresses are listed; IPv6 entries of the host are skipped.
            If myIP.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                sIP = myIP.ToString()
                writeFG(_T("本機 IP ", ""), sIP)
            End If
        Next myIP
        Dim smPath, sFullname, sFileName As String
        Dim dtFileUpdate
        '程式更新時間
        smPath = Application.StartupPath
        sFullname = System.Reflection.Assembly.GetExecutingAssembly().Location
        sFileName = System.IO.Path.GetFileName(sFullname)
        ' Rebuilds the running assembly's path from the startup folder and its file name; the last
        ' write time shown is that of the executable.
        Dim oFile As FileInfo = My.Computer.FileSystem.GetFileInfo(smPath & "\" & sFileName)
        dtFileUpdate = oFile.LastWriteTime
        writeFG(_T("執行路徑", ""), smPath & "\" & sFileName)
        writeFG(_T("程式日期", ""), dtFileUpdate)
        cmdStop.Visible = False
        cmdExec.Visible = False
        ' TimerStart fires a single time after 50 seconds (its Tick handler disables it), and
        ' pressing cmdExec cancels it first.
        TimerStart.Interval = 50000
        TimerStart.Enabled = True
        ' Timer1 drives both the log drain and the daily mail check at one-second resolution.
        Timer1.Interval = 1000
        Timer1.Enabled = True '開啟定時器
        showMemUsage()

        '以下依參數 F.TITLE設定
        initCaption(Me)
        pag1.Text = _T("作業", "")
        pag2.Text = _T("設定", "")

        Me.Cursor = Cursors.Default
        Exit Sub
Err_Handler:
        ErrorProc("initForm")
        Resume Next
    End Sub
    ''' <summary>
    ''' A type and message of "-" and "-" clears the grid back to its header row and writes no log
    ''' entry. Any other pair adds a grid row with a timestamp and writes the same text to the log.
    ''' </summary>
    Private Sub writeFG(ByVal psType As String, ByVal psMessage As String)
        On Error GoTo Err_Handler
        Dim sMsg As String
        If psType = "-" And psMessage = "-" Then
            Me.fgList.Rows = 1
            Exit Sub
        End If
        ' Tabs separate the cells, so AddItem places time, type and message in columns 0, 1 and 2.
        sMsg = Format(Now(), "yyyy-MM-dd HH:mm:ss") & vbTab & psType & vbTab & psMessage
        fgList.AddItem(sMsg)
        WriteLog(psType & ":" & psMessage)

        Exit Sub
Err_Handler:
        ErrorProc("writeFG")
        Resume Next
    End Sub
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        End
    End Sub

    Private Sub fmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initForm()
    End Sub

    Private Sub cmdExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExec.Click
        On Error GoTo Err_Handler
        Dim vntRetValue As Object
        ' Disables the one-shot start timer so its delayed tick cannot follow a manual start.
        TimerStart.Enabled = False
        writeFG("", "Service started...")

        StartService()
        cmdStop.Visible = True
        cmdExec.Visible = False
        Exit Sub
Err_Handler:
        ErrorProc("cmdExec_Click")
        Resume
    End Sub
    
    Private Sub cmdStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStop.Click
        On Error GoTo Err_Handler
        StopService()
        cmdStop.Visible = False
        cmdExec.Visible = True
        ' Lets the button swap repaint before the stop entry is logged.
        Application.DoEvents()
        writeFG("", "Service stop.")
        Exit Sub
Err_Handler:
        ErrorProc("cmdStop_Click")
        Resume Next
    End Sub
    ''' <summary>
    ''' Fires every second. It switches itself off while working and back on at EndOfScan, so a slow
    ''' database query or mail send cannot start a second pass. The report is sent once, from the
    ''' first tick in the minute equal to msAutoMailTime (CheckRunTime). That value must therefore
    ''' be the zero-padded "HH:mm" form CheckTime enforces; "6:00" never matches.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error GoTo Err_Handler
        Dim sMsg As String = ""
        Dim msg As String = ""
        lblMode.Text = Format(Now(), "HH:mm:ss")
        Timer1.Enabled = False
        ' Once the grid passes 1000 rows, it is cut back to the header row so it cannot grow
        ' without limit.
        If fgList.Rows > 1000 Then fgList.Rows = 1

        Do While Not mMsgList.Count = 0
            sMsg = mMsgList.Item(0)
            WriteLog(_T("TMLog: 連線<=", ""), sMsg)
            mMsgList.RemoveAt(0)
        Loop
        '--------------------------------------
        If CheckRunTime(msAutoMailTime) Then
            Dim sOPDate As String = GetOPDate()
            ' The report is built, and the database queried, before the settings checks below, so
            ' this happens even when the mail is then skipped.
            Dim sMailContent As String = GetMailContent(sOPDate)
            Dim sSubject As String = sOPDate & "交易資料轉入報告"
            Dim bOK As Boolean = True
            ' The three checks do not exit early, so every missing setting is reported on the same
            ' tick.
            If msMailTo = "" Then
                bOK = False
                sMsg = "MailTo沒有設定"
                writeFG("定時作業", sMsg)
            End If
            If msSmtpLogin = "" Then
                bOK = False
                sMsg = "SmtpLogin沒有設定"
                writeFG("定時作業", sMsg)
            End If
            If msSmtpPWD = "" Then
                bOK = False
                sMsg = "SmtpPWD沒有設定"
                writeFG("定時作業", sMsg)
            End If
            If bOK Then
                If Not SendSMTP(msSmtpLogin, msSmtpPWD, msMailTo, sSubject, sMailContent, "", "") Then
                    sMsg = " AutoHQM.SendMail=>Fail:" & msMailTo
                Else
                    sMsg = " AutoHQM系統回報OK=>" & msMailTo
                End If
                writeFG("定時作業", sMsg)
            End If
        End If
EndOfScan:
        On Error GoTo Err_Handler

        Timer1.Enabled = True
        Exit Sub
Err_Handler:
        ErrorSave("Timer1_Tick", "")
        Resume Next
    End Sub

    Private Sub lblMsg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMsg.Click
    End Sub

    Private Sub lblMsg_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMsg.DoubleClick
        showMemUsage()
    End Sub
    ''' <summary>
    ''' Both memory values are in bytes; dividing by 1024 gives KB, and the result is rounded into
    ''' an Integer for display with thousands separators.
    ''' </summary>
    Private Sub showMemUsage()
        Dim iAvail As Integer
        Dim iMem As Integer
        iAvail = My.Computer.Info.AvailablePhysicalMemory / 1024
        iMem = My.Computer.Info.TotalPhysicalMemory / 1024
        lblMsg.Text = _T("總記憶體", "") & ": " & Format(iMem, "#,##0") & "K, " & _T("可用量", "") & ": " & Format(iAvail, "#,##0") & "K"
    End Sub

    Private Sub cmdViewLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewLog.Click
        On Error GoTo Err_Handler
        Dim smPath As String
        smPath = Application.StartupPath
        ' The dialog opens in the program folder. The first filter matches .log, .Err and .txt
        ' files, so the log and error files are shown by default.
        OpenFileDialog1.InitialDirectory = smPath
        OpenFileDialog1.Filter = "Log/Err files |*.log;*.Err;*.txt|Text files (*.txt)|*.txt|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = ""
        Dim startInfo As New System.Diagnostics.ProcessStartInfo
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            OpenTxtFile(OpenFileDialog1.FileName)
        End If
        Exit Sub
Err_Handler:
        ErrorProc("cmdViewLog_Click")
        Resume Next
    End Sub

    Private Sub lblProgID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblProgID.Click
        On Error GoTo Err_Handler
        Dim smPath, sFullname, sFileName As String
        Dim dtFileUpdate
        '程式更新時間
        smPath = Application.StartupPath
        sFullname = System.Reflection.Assembly.GetExecutingAssembly().Location
        sFileName = System.IO.Path.GetFileName(sFullname)
        ' Shows the executable's creation time. initForm's tooltip showed App.UpdateDate instead.
        Dim oFile As FileInfo = My.Computer.FileSystem.GetFileInfo(smPath & "\" & sFileName)
        dtFileUpdate = oFile.CreationTime

        ' Static keeps one ToolTip, owned by the form's components container, across clicks, so
        ' each click only updates its text.
        Static tooltip1 As New System.Windows.Forms.ToolTip(components)
        tooltip1.SetToolTip(lblProgID, dtFileUpdate)
        Exit Sub
Err_Handler:
        ErrorProc("ProcessName")
        Resume Next
    End Sub

    Private Sub fmMain_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Try
        Catch ex As Exception
            ErrorProc("ProcessName")
        End Try

    End Sub

    Private Sub pag1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pag1.Click

    End Sub


    Private Sub fmMain_MaximizedBoundsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MaximizedBoundsChanged

    End Sub

    ''' <summary>
    ''' The body only turns the timer off, so this tick does nothing beyond ending the 50-second
    ''' delay.
    ''' </summary>
    Private Sub TimerStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStart.Tick
        '只scan一次
        Try
            TimerStart.Enabled = False


        Catch ex As Exception
            ErrorProc("TimerStart")
        End Try
    End Sub
    ''' <summary>
    ''' Writes each notification straight to the log without showing it in the grid.
    ''' </summary>
    Sub NotifyEventHandler(ByVal psMessage As String)
        On Error GoTo Err_Handler
        WriteLog(psMessage)
        Exit Sub
Err_Handler:
        ErrorSave("NotifyEventHandler", "")
        Resume Next
    End Sub

    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click

    End Sub

    Private Sub lblDate_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDate.DoubleClick
        On Error GoTo Err_Handler
        Dim msg As String = ""
        Dim sInputMask As String = ""
        ' Double-clicking the date label opens the general log file, if it exists.
        If FileExists(gLOGFile) Then
            OpenTxtFile(gLOGFile)
        Else
            msg = _T("沒找到檔案:", "") & gLOGFile
            DisplblMsg(lblMsg, msg, 0)
        End If
        Exit Sub
Err_Handler:
        ErrorProc("lblDate_DoubleClick")
        Resume Next
    End Sub

    Private Sub lblMode_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMode.DoubleClick
        On Error GoTo Err_Handler
        Dim msg As String = ""
        Dim sInputMask As String = ""
        ' Double-clicking the clock label opens the error file, if it exists.
        If FileExists(gERRFile) Then
            OpenTxtFile(gERRFile)
        Else
            msg = _T("沒找到檔案:", "") & gERRFile
            DisplblMsg(lblMsg, msg, 0)
        End If
        Exit Sub
Err_Handler:
        ErrorProc("lblMode_DoubleClick")
        Resume Next
    End Sub

    Private Sub cmdUpdateProg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUpdateProg.Click
        On Error GoTo Err_Handler
        Dim putFilename As String
        ' The button stays hidden while FTPUpdateProg runs, so it cannot be started twice. Control
        ' falls through to Exit_Handler, which shows the button again.
        Me.cmdUpdateProg.Visible = False
        DoEvents()
        ' 取得預設取檔案所在之資料夾
        putFilename = App.EXEName & ".EXE"
        FTPUpdateProg(putFilename, True)

Exit_Handler:
        On Error GoTo 0
        Me.cmdUpdateProg.Visible = True
        Exit Sub
Err_Handler:
        ErrorProc("cmdUpdateProg_Click")
        Resume Next
    End Sub


    ''' <summary>
    ''' 檢查現在時間是否為指定的時間/起始時間
    ''' </summary>
    ''' <param name="psTime">HH:mm</param>
    ''' <param name="pAssignDate">非日期字串, W1~W7代表CHK星期幾，M1~M31代表每月幾日, 短期不是每月的MONTH END就是M-</param>
    Function CheckRunTime(ByVal psTime As String, Optional ByVal pAssignDate As String = "") As Boolean
        '===避免每分鐘重複執行多次
        '輸入: psTime=HH:mm,使用1/5分 pAssignDate:指定日期
        '1. 處理pAssignDate
        '2. 可以比較時間
        '3. 比較是否執行過?
        '4. 傳回true/false
        On Error GoTo Err_Handler
        Dim sAssignDate, sSettingTime As String
        Dim byWeek As Integer = 0
        Dim byMonth As Integer = 0
        Dim iDayOfWeek As Integer
        Dim iAssignWeek As Integer
        Dim dtAssignDate As DateTime
        Dim iToday As Integer
        Dim iAssignDate As Integer
        ' Static keeps the run flags across calls. There is one entry per distinct
        ' "time@date-rule" key, for example "06:00@" or "06:00@W1", and each is True only while
        ' its minute has already fired.
        Static dicAssignTime As New System.Collections.Generic.Dictionary(Of String, Boolean) 'Key=time_date/W#/M# or not defined

1:
        '----Make CheckTime String Prof
        sAssignDate = pAssignDate
        ' Rules that cannot be read are cut down to "" and then act as "every day". For example,
        ' "W9" or "X3" both build the key "06:00@". A string IsDate accepts, and "M-", skip the
        ' W/M range checks.
        If sAssignDate <> "" Then
            If IsDate(sAssignDate) Then GoTo 3
            sAssignDate = UCase(sAssignDate)
            If LeftFS(sAssignDate, 1) = "W" Then  '指定星期幾
                byWeek = CInt(ValFS(Mid(sAssignDate, 2)))
                If byWeek < 1 OrElse byWeek > 7 Then sAssignDate = "" '傳入設定錯誤
            Else
                If sAssignDate = "M-" Then GoTo 3 'M-為當月null
                If LeftFS(sAssignDate, 1) = "M" Then
                    byMonth = CInt(ValFS(Mid(sAssignDate, 2)))
                    If byMonth < 1 OrElse byMonth > 31 Then sAssignDate = "" '傳入設定錯誤
                Else
                    sAssignDate = ""
                End If
            End If
        End If
3:
        '記錄每分鐘檢查則設定一次
        sSettingTime = psTime & "@" & sAssignDate
        ' Trace for psTime "06:00" with no rule: at 05:59 the flag is reset to False. The first
        ' tick at 06:00 finds it False, sets it True and returns True. Later ticks at 06:00 see
        ' True and return False, and at 06:01 it resets again.
        If Not dicAssignTime.ContainsKey(sSettingTime) Then
            dicAssignTime.Add(sSettingTime, False) '第?分時執行過=false
        End If
        If FormatFS(Now, "HH:mm") <> psTime Then dicAssignTime(sSettingTime) = False '時段已過，可再執行
        If dicAssignTime(sSettingTime) Then '今天這時段已執行過
            GoTo Exit_Function
        End If
        ' Ticks outside the scheduled minute return the default False.
        If FormatFS(Now, "HH:mm") <> psTime Then GoTo Exit_Function
        '時間吻合，開始處理日期
        '到這時psTime時間吻合且之前沒執行過=>檢查日期
        If sAssignDate = "" Then
            dicAssignTime(sSettingTime) = True
            CheckRunTime = True
            GoTo Exit_Function
        End If
        ' Weekday counts with Monday as 1, so W1 is Monday and W7 is Sunday. On a day that does
        ' not match, the flag stays False and each tick in the minute simply returns False again.
        If LeftFS(sAssignDate, 1) = "W" Then
            iDayOfWeek = Weekday(Now(), FirstDayOfWeek.Monday)
            iAssignWeek = CInt(ValFS(Mid(sAssignDate, 2)))
            If iDayOfWeek = iAssignWeek Then
                dicAssignTime(sSettingTime) = True
                CheckRunTime = True
            Else
                CheckRunTime = False
            End If
            GoTo Exit_Function
        End If
        If sAssignDate = "M-" Then '每月MONTH-END該天
            ' Today is the month's last day exactly when tomorrow is the 1st. This covers 28-,
            ' 29-, 30- and 31-day months without a table.
            dtAssignDate = Now.AddDays(1) '明天
            If dtAssignDate.Day = 1 Then '是1號=今天月底
                dicAssignTime(sSettingTime) = True
                CheckRunTime = True
            Else
                CheckRunTime = False
            End If
            GoTo Exit_Function
        End If
        ' M31 only fires in months that have a 31st; likewise M29 and M30 are skipped in shorter
        ' months.
        If LeftFS(sAssignDate, 1) = "M" Then
            iToday = Now().Day
            iAssignDate = CInt(ValFS(Mid(sAssignDate, 2)))
            If iToday = iAssignDate Then
                dicAssignTime(sSettingTime) = True
                CheckRunTime = True
            Else
                CheckRunTime = False
            End If
            GoTo Exit_Function
        End If
        ' Only strings IsDate accepted reach here; they fire on that one calendar date at psTime.
        dtAssignDate = CVDate(sAssignDate)
        If dtAssignDate = Now.Date Then '今日與起始日吻合
            dicAssignTime(sSettingTime) = True
            CheckRunTime = True
        Else
            CheckRunTime = False
        End If
Exit_Function:
        On Error GoTo 0
        Exit Function
Err_Handler:
        ErrorProc("CheckRunTime")
        Resume Next
    End Function
    ''' <summary>
    ''' Adds one file to a zip archive by running 7za with the "a -tzip" command, which creates the
    ''' archive or adds to it. If 7za.exe is not in the program folder, nothing is run and False is
    ''' returned.
    ''' </summary>
    Function File2Zip(ByVal pvFile, ByVal pvZIPfile)
        On Error GoTo Err_Handler
        Dim bRet As Object = False
        Dim sCmd
        Dim sPath
        Dim sMsg
        sPath = App.Path & "\7za.exe"
        If Not FileExists(sPath) Then
            sMsg = "沒找到壓縮工具程式:" & sPath
            WriteLog(sMsg)
            GoTo Exit_Function
        End If
        ' Both paths are wrapped in double quotes so names with spaces stay a single argument.
        sCmd = "7za a -tzip """ & pvZIPfile & """ """ & pvFile & """"
        CmdRunRead(sCmd)
        sMsg = pvFile & "壓縮為" & pvZIPfile & "完成"
        WriteLog(sMsg)
        bRet = True
Exit_Function:
        On Error GoTo 0
        Return bRet
Err_Handler:
        ErrorProc("File2Zip")
        Resume Next
        Return bRet
    End Function

    ''' <summary>
    ''' Zips every file in the WVC_Path folder into one archive and mails it to WVC_EMail, attaching
    ''' the log file as well. It stops quietly if the folder is missing or no address is set.
    ''' </summary>
    Private Sub ZipAndMail()
        On Error GoTo Err_Handler
        Dim sDRWD As String
        Dim sEmail As String
        Dim sZipFile As String
        sDRWD = getIni("WVC_Path")
        sEmail = getIni("WVC_EMail")
        If Not DirExists(sDRWD) Then Exit Sub
        If sEmail = "" Then Exit Sub
        Dim sSubject As String
        Dim sMessage As String
        ' The archive name is "Z" followed by the time down to the minute (yyMMddHHmm), so two
        ' runs in the same minute add to the same archive.
        sZipFile = App.Path & "\Z" & Format(Now, "yyMMddHHmm") & ".zip"
        Dim filenames = IO.Directory.EnumerateFiles(sDRWD, "*.*")

        ' File2Zip is called once per file with the same archive path, so the files build up in a
        ' single zip. Subfolders are not included, because EnumerateFiles lists only the top
        ' folder.
        For Each filename In filenames
            File2Zip(filename, sZipFile)
        Next
        sSubject = "病毒檢查"
        sMessage = "病毒檢查"
        ' The shared SMTP login from the ms* fields is used, but the recipient is WVC_EMail rather
        ' than MailTo.
        If Not SendSMTP(msSmtpLogin, msSmtpPWD, sEmail, sSubject, sMessage, sZipFile, gLOGFile) Then
            WriteLog(" WVC.SendMail=>Fail:" & sEmail, gLOGFile)
        Else
            WriteLog(" WVC.SendMail=>OK:" & sEmail, gLOGFile)
        End If

Exit_Function:
        On Error GoTo 0
        Exit Sub
Err_Handler:
        ErrorProc("ZIPAndMail")
        Resume Next
    End Sub


    Private Sub lblMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblMode.Click

    End Sub

    Private Sub lblDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDate.Click

    End Sub

    Private Sub lblTitle_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.DoubleClick
        On Error GoTo Err_Handler

        ' Double-clicking the title lists the processes that are running.
        ListProcessRunning()

Exit_Sub:
        On Error GoTo 0
        Exit Sub
Err_Handler:
        ErrorSave("lblTitle_DoubleClick", "")
        Resume Next
    End Sub

    Private Sub cmdSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetup.Click
        On Error GoTo Err_Handler
        Dim msMsg As String = ""
        Me.lblMsg.Text = ""
        DoEvents()
        ' The checks run in order and stop at the first failure, so lblMsg shows only one problem
        ' at a time.
        If txtMailTo.Text = "" Then
            msMsg = "一定要有收件者"
            DisplblMsg(lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        If txtSmtpLogin.Text = "" Then
            msMsg = "一定要有電子郵箱登入帳號"
            DisplblMsg(lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        If txtSmtpPWD.Text = "" Then
            msMsg = "一定要有電子郵箱登入密碼"
            DisplblMsg(lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        If txtAutoMailTime.Text = "" Then
            msMsg = "一定要設定資料檢查時間"
            DisplblMsg(lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        ' CheckTime shows its own message on failure, so nothing is shown here.
        If Not CheckTime(txtAutoMailTime.Text) Then
            GoTo Exit_Function
        End If

        ' Settings are saved first, and only then copied into the ms* fields read by Timer1_Tick,
        ' so the next tick uses the new schedule and mail account without a restart.
        putIni("AutoMailTime", txtAutoMailTime.Text)
        putIni("MailTo", txtMailTo.Text)
        putIni("SmtpLogin", txtSmtpLogin.Text)
        SaveSetting("BHQ", App.EXEName, "SmtpPWD", txtSmtpPWD.Text)
        msAutoMailTime = txtAutoMailTime.Text
        msMailTo = txtMailTo.Text
        msSmtpPWD = txtSmtpPWD.Text
        msSmtpLogin = txtSmtpLogin.Text
Exit_Function:
        On Error GoTo 0
        Exit Sub
Err_Handler:
        ErrorSave("cmdSetup_Click", "")
        Resume Next
    End Sub
    ''' <summary>
    ''' Accepts only zero-padded "HH:mm" with hour 00–23 and minute 00–59, the exact form
    ''' CheckRunTime compares against. "6:00" fails the length check and "06:60" fails the minute
    ''' range. Each failure shows its reason on lblMsg and returns False.
    ''' </summary>
    Private Function CheckTime(ByVal psTime As String) As Boolean
        On Error GoTo Err_Handler
        Dim sHH, sMM As String
        Dim msMsg As String = ""
        CheckTime = False
        If psTime.Length <> 5 Then
            msMsg = "時間字串長度必須為五碼"
            DisplblMsg(Me.lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        If Mid(psTime, 3, 1) <> ":" Then
            msMsg = "時間字串格式錯誤,第三碼必須為冒號"
            DisplblMsg(Me.lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        sHH = LeftFS(psTime, 2)
        sMM = RightFS(psTime, 2)
        If Not IsNumeric(sHH) Or Not IsNumeric(sMM) Then
            msMsg = "時間字串格式錯誤,必須為數字"
            DisplblMsg(Me.lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        If ValFS(sHH) < 0 Or ValFS(sHH) > 23 Then
            msMsg = "時間字串格式錯誤,小時數必須在0-23之間"
            DisplblMsg(Me.lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        If ValFS(sMM) < 0 Or ValFS(sMM) > 59 Then
            msMsg = "時間字串格式錯誤,分鐘數必須在0-59之間"
            DisplblMsg(Me.lblMsg, msMsg, 0)
            GoTo Exit_Function
        End If
        CheckTime = True
Exit_Function:
        On Error GoTo 0
        Exit Function
Err_Handler:
        ErrorSave("CheckTime", "")
        Resume Next
        Return CheckTime
    End Function
    ''' <summary>
    ''' Builds the report text. It first notes whether a process named autodd is running. It then
    ''' counts the active stores, counts the m_check rows for psOPDate, and lists the active stores
    ''' that have no row. If the connection or the store query fails, only the partial text gathered
    ''' so far is returned.
    ''' </summary>
    Private Function GetMailContent(ByVal psOPDate As String) As String
        On Error GoTo Err_Handler
        Dim sMailContent As String = ""
        Dim sStoreid As String
        Dim iLoadStores As Integer
        Dim oRS As FitsRS
        If IsProcessRunning("autodd") Then
            sMailContent = "AutoDD服務執行中."
        Else
            sMailContent = "AutoDD服務已停止!!!"
        End If
        ' goFC is shared and is replaced here on each call; it is closed before each return that
        ' follows a successful open.
        goFC = New FitsConnection(gCntStr)
        If Not goFC.IsOpen Then
            sMailContent = sMailContent & vbNewLine & vbNewLine & "AutoHQM管理服務無法連上資料庫"
            GetMailContent = sMailContent
            Exit Function
        End If

        Dim subDic As New Dictionary(Of String, Boolean)
        ' Stores whose remark starts with "XX" are left out of the expected set.
        goFC.SQL = "select distinct storeid from store where not ( remark like 'XX%' ) "
        oRS = goFC.Execute("", 0)
        If oRS.EOF Then
            sMailContent = sMailContent & vbNewLine & vbNewLine & "沒有設定分店資料"
            GetMailContent = sMailContent
            goFC.Close()
            Exit Function
        End If
        Do While Not oRS.EOF
            ' The dictionary removes duplicate store ids, so its Count is the number of distinct
            ' active stores expected.
            If Not subDic.ContainsKey(oRS("storeid")) Then
                subDic.Add(oRS("Storeid"), False)
            End If
            oRS.MoveNext()
        Loop
        sMailContent = sMailContent & vbNewLine & vbNewLine & "應轉入的分店銷售資料數:" & subDic.Count
        ' QuotDate turns the operating date into a literal for the SQL text; psOPDate comes from
        ' GetOPDate and has the form yyyy/MM/dd.
        goFC.SQL = "select storeid from m_check where OPDate = " & goFC.QuotDate(psOPDate)
        iLoadStores = 0
        oRS = goFC.Execute("", 0)
        ' iLoadStores counts every m_check row for the date, including stores not in subDic.
        Do While Not oRS.EOF
            sStoreid = oRS("StoreID")
            iLoadStores = iLoadStores + 1
            If subDic.ContainsKey(sStoreid) Then
                subDic(sStoreid) = True
            End If
            oRS.MoveNext()
        Loop
        sMailContent = sMailContent & vbNewLine & vbNewLine & "已轉入的分店銷售資料數:" & iLoadStores
        ' Missing stores are listed whenever one is left: the subDic entries still False are the
        ' stores with no m_check row, even when rows of other stores make the counts match.
        If subDic.ContainsValue(False) Then
            sMailContent = sMailContent & vbNewLine & vbNewLine & "未轉入的分店:"
            For Each sKey In subDic.Keys
                If Not subDic(sKey) Then
                    sMailContent = sMailContent & vbNewLine & sKey
                End If
            Next sKey
        End If
        goFC.Close()
        Return sMailContent

Exit_Function:
        On Error GoTo 0
        Exit Function
Err_Handler:
        ErrorSave("GetMailContent", "")
        Resume Next
    End Function
    ''' <summary>
    ''' Picks the operating date the report covers from the minute part of msAutoMailTime. For
    ''' "06:00", minute 0 is below 20, so the report covers yesterday; for "06:30" it covers today.
    ''' An empty schedule also gives yesterday.
    ''' </summary>
    Private Function GetOPDate() As String
        On Error GoTo Err_Handler
        Dim iMinute As Integer
        If msAutoMailTime = "" Then
            'OPDate =YD
            Return Format(Now.AddDays(-1), "yyyy/MM/dd")
        End If
        '數字大於20表示OPDate=自動轉入時間所記錄當天
        iMinute = CInt(ValFS(RightFS(msAutoMailTime, 2)))
        '數字20以下指OPDate=YD
        If iMinute < 20 Then
            Return Format(Now.AddDays(-1), "yyyy/MM/dd")
        End If
        Return Format(Now, "yyyy/MM/dd")
Exit_Function:
        On Error GoTo 0
        Exit Function
Err_Handler:
        ErrorSave("GetOPDate", "")
        Resume Next

    End Function

    ''' <summary>
    ''' An empty box is allowed here, and cmdSetup_Click rejects it later. Any other text must pass
    ''' CheckTime, and setting Cancel keeps the focus in the box until it does.
    ''' </summary>
    Private Sub txtAutoMailTime_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtAutoMailTime.Validating
        On Error GoTo Err_Handler
        txtAutoMailTime.Text = txtAutoMailTime.Text.Trim
        If txtAutoMailTime.Text = "" Then Exit Sub
        If Not CheckTime(txtAutoMailTime.Text) Then
            e.Cancel = True
        End If
        On Error GoTo 0
        Exit Sub
Err_Handler:
        ErrorSave("GetOPDate", "")
        Resume Next
    End Sub
    Private Sub txtSmtpPWD_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSmtpPWD.DoubleClick
        On Error GoTo Err_Handler
        Dim msg As String = ""
        Dim sInputMask As String = ""
        ' Shows the password box's current text on lblMsg after "=>".
        Me.lblMsg.Text = "=>" & Me.txtSmtpPWD.Text
        Exit Sub
Err_Handler:
        ErrorProc("txtSmtpPWD_DoubleClick")
        Resume Next
    End Sub

    Private Sub txtAutoMailTime_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoMailTime.Enter, txtSmtpLogin.Enter, txtMailTo.Enter, txtSmtpPWD.Enter
        ' All four settings boxes share this handler, so entering any of them selects its whole
        ' text.
        Dim textbox = TryCast(sender, TextBox)
        textbox.SelectAll()
    End Sub

    Private Sub txtAutoMailTime_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSmtpLogin.KeyDown, txtMailTo.KeyDown, txtSmtpPWD.KeyDown, txtAutoMailTime.KeyDown
        KeyMove(e.KeyCode)
    End Sub

    Private Sub txtAutoMailTime_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAutoMailTime.KeyPress
        ' Swallowing Enter in the time box stops the default beep; KeyDown has already passed the
        ' key to KeyMove.
        If e.KeyChar = ControlChars.Cr Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtSmtpPWD_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSmtpPWD.TextChanged

    End Sub

    Private Sub cmdTestMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestMail.Click
        On Error GoTo Err_Handler
        Dim msg As String = ""
        Dim sOPDate As String
        Dim sMailContent, sSubject, sMailTo As String
        Dim sSMTP As String = ""
        ' Sends to whatever is in the MailTo box, which may not be saved yet, using the saved
        ' login and password. The body holds only the operating date, and no database query is
        ' made.
        sOPDate = GetOPDate()
        sSubject = "AutoHQM 交易資料測試報告"
        sMailContent = sOPDate & "測試報告"
        sMailTo = txtMailTo.Text
        If Not SendSMTP(msSmtpLogin, msSmtpPWD, sMailTo, sSubject, sMailContent, "", "") Then
            sSMTP = " AutoHQM.SendMail=>Fail:" & sMailTo
        Else
            sSMTP = " AutoHQM系統回報OK=>" & sMailTo
        End If
        writeFG("TEST", sSMTP)
        ' The outcome is written to the grid and the log, and also shown in a message window.
        frmMsg.ShowMsg(sSMTP, "", False)

Exit_Function:
        On Error GoTo 0
        Exit Sub
Err_Handler:
        ErrorProc("cmdTestMail_Click")
        Resume Next
    End Sub
End Class
