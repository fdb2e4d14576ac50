''' <summary>
''' Covers the settings tab. Setup checks the four boxes, shows the failing rule in lblMsg and saves
''' nothing on error. On success it writes MailTo, SmtpLogin and AutoMailTime to the ini file
''' through putIni and keeps the password in the user settings under BHQ, and a new form loads all
''' four back on Show. putIni edits the [PARAM] section in place and creates the section or the file
''' when they are missing. Test mail goes to the typed recipient and logs OK or failure, and key
''' handlers move focus between the boxes.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' psPwd reaches the password box: a form shown with "pw" displays "=&gt;pw" when that box is
    ''' double clicked. The pump lets the tab switch settle before the boxes are used.
    ''' </summary>
    Private Function ShowSettings(Optional ByVal psPwd As String = "") As fmMain
        Dim f As fmMain = ShowMain(psPwd)
        f.tabPage.SelectedTab = f.pag2
        Pump(200)
        Return f
    End Function

    Private Sub Fill(ByVal f As fmMain, ByVal psMailTo As String, ByVal psLogin As String, ByVal psPwd As String, ByVal psTime As String)
        f.txtMailTo.Text = psMailTo
        f.txtSmtpLogin.Text = psLogin
        f.txtSmtpPWD.Text = psPwd
        f.txtAutoMailTime.Text = psTime
    End Sub

    <Fact>
    Sub SetupSavesIniAndPasswordForTheNextStart()
        Dim f As fmMain = ShowSettings()
        ' Ini lines from before saving, used to prove that only the three saved keys change.
        Dim oOld As String() = File.ReadAllLines(gINIFile)
        Fill(f, "a@localhost;b@localhost", "me@localhost", "pw1", "07:30")
        f.cmdSetup.PerformClick()
        f.Close()
        Dim oNew As String() = File.ReadAllLines(gINIFile)
        Assert.Contains("AutoMailTime=07:30", oNew)
        Assert.Contains("MailTo=a@localhost;b@localhost", oNew)
        Assert.Contains("SmtpLogin=me@localhost", oNew)
        ' All other lines stay the same and keep their order, so no password line is added to the
        ' ini.
        Assert.Equal(oOld.Where(Function(s) Not s.StartsWith("AutoMailTime=") AndAlso Not s.StartsWith("MailTo=") AndAlso Not s.StartsWith("SmtpLogin=")), oNew.Where(Function(s) Not s.StartsWith("AutoMailTime=") AndAlso Not s.StartsWith("MailTo=") AndAlso Not s.StartsWith("SmtpLogin=")))
        ' The password goes to the user settings, keyed by BHQ and the program name.
        Assert.Equal("pw1", GetSetting("BHQ", App.EXEName, "SmtpPWD", ""))
        Dim f2 As New fmMain
        f2.Show()
        Assert.Equal({"a@localhost;b@localhost", "me@localhost", "pw1", "07:30"}, {f2.txtMailTo.Text, f2.txtSmtpLogin.Text, f2.txtSmtpPWD.Text, f2.txtAutoMailTime.Text})
        f2.Close()
    End Sub

    <Fact>
    Sub PutIniAddsMissingKeySectionAndFile()
        Dim sIni As String = gINIFile
        gINIFile = Path.Combine(Path.GetTempPath, "put.ini")
        ' A file with no [PARAM]: the first putIni appends the section and its key at the end, and
        ' the second adds its key under that section.
        File.WriteAllLines(gINIFile, {"[TITLE]", "A=1"})
        putIni("MailTo", "x@localhost")
        putIni("SmtpLogin", "y@localhost")
        Assert.Equal({"[TITLE]", "A=1", "[PARAM]", "MailTo=x@localhost", "SmtpLogin=y@localhost"}, File.ReadAllLines(gINIFile))
        ' An existing key is replaced in place, and a new key goes after the section's last key,
        ' before the blank line and the next section.
        File.WriteAllLines(gINIFile, {"[PARAM]", "MailTo=old", "", "[TITLE]", "A=1"})
        putIni("SmtpLogin", "y@localhost")
        putIni("MailTo", "x@localhost")
        Assert.Equal({"[PARAM]", "MailTo=x@localhost", "SmtpLogin=y@localhost", "", "[TITLE]", "A=1"}, File.ReadAllLines(gINIFile))
        File.Delete(gINIFile)
        ' With the file gone, putIni creates it and getIni reads the value back.
        putIni("MailTo", "x@localhost")
        Assert.Equal("x@localhost", getIni("MailTo"))
        gINIFile = sIni
    End Sub

    <Fact>
    Sub SetupRejectsEmptyBoxesAndBadTimesSavingNothing()
        Dim f As fmMain = ShowSettings()
        Dim sIni As String = File.ReadAllText(gINIFile)
        ' Each case gives the four box values, then the message expected; each breaks one rule, so
        ' 24:00 fails only the hour range 0-23 and 23:60 only the minute range 0-59.
        For Each oCase As String() In {
                ({"", "l", "p", "07:30", "一定要有收件者"}),
                ({"m", "", "p", "07:30", "一定要有電子郵箱登入帳號"}),
                ({"m", "l", "", "07:30", "一定要有電子郵箱登入密碼"}),
                ({"m", "l", "p", "", "一定要設定資料檢查時間"}),
                ({"m", "l", "p", "7:30", "時間字串長度必須為五碼"}),
                ({"m", "l", "p", "07-30", "時間字串格式錯誤,第三碼必須為冒號"}),
                ({"m", "l", "p", "ab:30", "時間字串格式錯誤,必須為數字"}),
                ({"m", "l", "p", "24:00", "時間字串格式錯誤,小時數必須在0-23之間"}),
                ({"m", "l", "p", "23:60", "時間字串格式錯誤,分鐘數必須在0-59之間"})}
            Fill(f, oCase(0), oCase(1), oCase(2), oCase(3))
            f.cmdSetup.PerformClick()
            Assert.Equal(oCase(4), f.lblMsg.Text)
        Next
        ' No failed Setup changed the ini file or stored a password.
        Assert.Equal(sIni, File.ReadAllText(gINIFile))
        Assert.Equal("", GetSetting("BHQ", App.EXEName, "SmtpPWD", ""))
        f.txtAutoMailTime.Focus()
        ' Leaving the time box validates it: surrounding spaces are trimmed, 25:00 is rejected,
        ' and focus stays in the box.
        f.txtAutoMailTime.Text = " 25:00 "
        f.txtMailTo.Focus()
        Pump(100)
        Assert.True(f.txtAutoMailTime.Focused)
        Assert.Equal("25:00", f.txtAutoMailTime.Text)
        Assert.Equal("時間字串格式錯誤,小時數必須在0-23之間", f.lblMsg.Text)
        ' A valid time lets focus move on.
        f.txtAutoMailTime.Text = "07:30"
        f.txtMailTo.Focus()
        Pump(100)
        Assert.True(f.txtMailTo.Focused)
        f.Close()
    End Sub

    <Fact>
    Sub TestMailGoesToTypedRecipientAndFailureIsLogged()
        Dim f As fmMain = ShowSettings("pw")
        f.txtMailTo.Text = "typed@localhost"
        ' Mail files that exist before sending, so NewMail can return the new one.
        Dim oMails As String() = MailFiles()
        f.cmdTestMail.PerformClick()
        Dim sMail As String = NewMail(oMails)
        Assert.StartsWith("AutoHQM 交易資料測試報告" & vbLf & "typed@localhost" & vbLf, sMail)
        ' The body is dated yesterday, the report day.
        Assert.Contains(Format(Now.AddDays(-1), "yyyy/MM/dd") & "測試報告", sMail)
        Assert.Contains("TEST" & vbTab & " AutoHQM系統回報OK=>typed@localhost", GridRows(f))
        Assert.Equal(" AutoHQM系統回報OK=>typed@localhost", MsgText())
        ' The form is already open, so the failure shows that SmtpPort is read from the ini at
        ' send time; the failure is logged with the recipient in the grid and in the message.
        putIni("SmtpPort", "2599")
        f.cmdTestMail.PerformClick()
        Assert.Contains("TEST" & vbTab & " AutoHQM.SendMail=>Fail:typed@localhost", GridRows(f))
        Assert.Equal(" AutoHQM.SendMail=>Fail:typed@localhost", MsgText())
        f.Close()
    End Sub

    <Fact>
    Sub KeysMoveFocusEnterSelectsAndDoubleClickShowsPassword()
        Dim f As fmMain = ShowSettings("pw")
        f.txtMailTo.Focus()
        Pump(100)
        ' Enter moves to the next box and selects all of its text; Down and Up move forward and
        ' back.
        Raise(f.txtMailTo, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.True(f.txtSmtpLogin.Focused)
        Assert.Equal(f.txtSmtpLogin.Text.Length, f.txtSmtpLogin.SelectionLength)
        Raise(f.txtSmtpLogin, "OnKeyDown", New KeyEventArgs(Keys.Down))
        Assert.True(f.txtSmtpPWD.Focused)
        Raise(f.txtSmtpPWD, "OnKeyDown", New KeyEventArgs(Keys.Up))
        Assert.True(f.txtSmtpLogin.Focused)
        ' A double click on the password box shows its text after "=>".
        Raise(f.txtSmtpPWD, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("=>pw", f.lblMsg.Text)
        f.Close()
    End Sub
End Class
