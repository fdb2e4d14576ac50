''' <summary>
''' Checks the main form's daily transfer report from end to end. A test stores a mail time, lets
''' the form's timer fire, then reads the grid log rows and the mail file that run writes. The store
''' table lists the stores, and m_check holds those already imported for the operation date.
''' GetOPDate and GetMailContent are also called directly, to pin down the date rule and the report
''' body for each failure case. The first line of the body depends on whether a process named AutoDD
''' is running.
''' </summary>
Public Class ReportTests
    ''' <summary>
    ''' Yesterday in the report's date format, the operation date expected for any mail time whose
    ''' minute is below 20.
    ''' </summary>
    Private ReadOnly msYesterday As String = Format(Now.AddDays(-1), "yyyy/MM/dd")

    ''' <summary>Starts a copy of sleep named AutoDD, standing for the import service.</summary>
    Private Function StartAutoDD() As Process
        Dim sExe As String = Path.Combine(Path.GetTempPath, "AutoDD")
        ' Copying sleep under the name AutoDD gives a process of that name that lives for 300
        ' seconds; the test kills it itself.
        File.Copy("/bin/sleep", sExe, True)
        Return Process.Start(New ProcessStartInfo(sExe, "300") With {.UseShellExecute = False})
    End Function

    Private Sub PutStores(ByVal psOPDate As String)
        Sql("delete from m_check; delete from store")
        ' Three stores, of which the report counts two and never names X03; only S01 is marked as
        ' imported.
        Sql("insert into store values ('S01', ''), ('S02', 'new'), ('X03', 'XX closed')")
        Sql("insert into m_check values ('S01', ?)", psOPDate)
    End Sub

    <Fact>
    Sub TimerMailsReportAtTheSetMinuteAndNamesEachMissingSetting()
        ' Near the end of a minute, or at second 00, wait until second 2 of the next minute so the
        ' minute set below is still ahead; at second 55 that is (62-55) mod 60 = 7 seconds, and at
        ' second 0 it is 2.
        If Now.Second >= 50 Or Now.Second = 0 Then Pump((62 - Now.Second) Mod 60 * 1000)
        Dim dtRun As Date = Now.AddMinutes(1)
        ' The expected date follows GetOPDate: a run before minute 20 reports on the day before,
        ' so a run at 06:15 on the 10th reports the 9th.
        Dim sOPDate As String = Format(If(dtRun.Minute < 20, dtRun.AddDays(-1), dtRun), "yyyy/MM/dd")
        PutStores(sOPDate)
        Dim fUnset As fmMain = ShowMain()
        ' This one's minute is already running, past second 00: it still reports, once.
        SetField(fUnset, "msAutoMailTime", Format(Now, "HH:mm"))
        ' With MailTo and SmtpLogin emptied and no password stored, fUnset logs one grid row per
        ' missing setting instead of mailing.
        SetField(fUnset, "msMailTo", "")
        SetField(fUnset, "msSmtpLogin", "")
        Dim f As fmMain = ShowMain()
        f.tabPage.SelectedTab = f.pag2
        Pump(200)
        f.txtMailTo.Text = "report@localhost"
        f.txtSmtpLogin.Text = "autohqm@localhost"
        f.txtSmtpPWD.Text = "secret"
        f.txtAutoMailTime.Text = Format(dtRun, "HH:mm")
        f.cmdSetup.PerformClick()
        ' Mail files that exist before the run, so NewMail can pick out the one this run writes.
        Dim oMails As String() = MailFiles()
        Using oAutoDD As Process = StartAutoDD()
            Try
                ' Waits up to 80 for f's timed row and for exactly three rows on fUnset; exactly
                ' three also shows that its already-running minute reported only once.
                Assert.True(WaitFor(Function() GridRows(f).Any(Function(r) r.StartsWith("定時作業")) AndAlso GridRows(fUnset).Where(Function(r) r.StartsWith("定時作業")).Count() = 3, 80))
            Finally
                oAutoDD.Kill()
                oAutoDD.WaitForExit()
            End Try
        End Using
        Assert.Contains("定時作業" & vbTab & " AutoHQM系統回報OK=>report@localhost", GridRows(f))
        Assert.Equal({"MailTo沒有設定", "SmtpLogin沒有設定", "SmtpPWD沒有設定"}, From r In GridRows(fUnset) Where r.StartsWith("定時作業") Select r.Split(vbTab)(1))
        Dim sMail As String = NewMail(oMails)
        ' The body starts with the subject, the recipient and the line saying the service runs,
        ' which holds because AutoDD is alive until the kill above.
        Assert.StartsWith(sOPDate & "交易資料轉入報告" & vbLf & "report@localhost" & vbLf & "AutoDD服務執行中.", sMail)
        Assert.Contains("應轉入的分店銷售資料數:2", sMail)
        Assert.Contains("已轉入的分店銷售資料數:1", sMail)
        ' Carriage returns are dropped before comparing, so the missing-store list matches however
        ' the lines end.
        Assert.Contains("未轉入的分店:" & vbLf & "S02" & vbLf, sMail.Replace(vbCr, ""))
        Assert.DoesNotContain("X03", sMail)
        f.Close()
        fUnset.Close()
    End Sub

    <Fact>
    Sub ReportBodyWhenNoDatabaseOrNoStoresOrAutoDDStoppedOrAStoreMissingWithCountsEqual()
        Dim f As fmMain = ShowMain()
        Dim sCntStr As String = gCntStr
        ' A server on port 1 makes the connection fail, which gives the no-database text; no
        ' AutoDD runs here, so the service line says stopped.
        gCntStr = "Driver={PostgreSQL Unicode};Server=localhost;Port=1;"
        Assert.Equal("AutoDD服務已停止!!!" & vbNewLine & vbNewLine & "AutoHQM管理服務無法連上資料庫", CallPrivate(f, "GetMailContent", msYesterday))
        gCntStr = sCntStr
        Sql("delete from m_check; delete from store")
        Assert.Equal("AutoDD服務已停止!!!" & vbNewLine & vbNewLine & "沒有設定分店資料", CallPrivate(f, "GetMailContent", msYesterday))
        PutStores(msYesterday)
        ' With X03 imported as well, the imported count of 2 equals the expected 2, yet S02 is
        ' still listed, so the missing list is built per store and not from the counts.
        Sql("insert into m_check values ('X03', ?)", msYesterday)
        Assert.EndsWith("已轉入的分店銷售資料數:2" & vbNewLine & vbNewLine & "未轉入的分店:" & vbNewLine & "S02", CallPrivate(f, "GetMailContent", msYesterday))
        f.Close()
    End Sub

    <Fact>
    Sub OPDateIsYesterdayBeforeMinute20()
        Dim f As New fmMain
        ' An empty time, and any time whose minute is below 20 whatever the hour, give yesterday;
        ' 06:20 gives today.
        For Each sTime As String In {"", "06:19", "23:00"}
            SetField(f, "msAutoMailTime", sTime)
            Assert.Equal(msYesterday, CallPrivate(f, "GetOPDate"))
        Next
        SetField(f, "msAutoMailTime", "06:20")
        Assert.Equal(Format(Now, "yyyy/MM/dd"), CallPrivate(f, "GetOPDate"))
    End Sub
End Class
