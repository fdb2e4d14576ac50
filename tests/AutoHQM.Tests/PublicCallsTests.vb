' Checks the public calls of fmMain. CheckRunTime gets a time and an optional day rule, and the
' test makes sure each instance fires once per time. File2Zip is tested against a temp folder,
' with the 7za tool present and then removed. NotifyEventHandler is tested by reading the log
' file. The zip and log tests use ShowMain, which first restores the ini from its original copy.
Imports System.IO.Compression

Public Class PublicCallsTests
    <Fact>
    Sub CheckRunTimeFiresOnceWhenTimeAndRuleFitToday()
        ' With five seconds or less left in the minute, waiting six seconds keeps the clock in
        ' sNow's minute through every assert below.
        If Now.Second >= 55 Then Pump(6000)
        Dim dtNow As Date = Now
        Dim sNow As String = Format(dtNow, "HH:mm")
        ' Counting from Monday gives 1 to 7, so iWeek Mod 7 + 1 is always the next weekday; Sunday
        ' 7 gives 1.
        Dim iWeek As Integer = Weekday(dtNow, FirstDayOfWeek.Monday)
        Dim f As New fmMain
        Assert.True(f.CheckRunTime(sNow))
        ' A second call for the same time on the same instance returns False.
        Assert.False(f.CheckRunTime(sNow))
        Assert.False(f.CheckRunTime(Format(dtNow.AddMinutes(1), "HH:mm")))
        Assert.True(f.CheckRunTime(sNow, "w" & iWeek))
        Assert.False(f.CheckRunTime(sNow, "W" & (iWeek Mod 7 + 1)))
        Assert.True(f.CheckRunTime(sNow, "M" & dtNow.Day))
        ' Day Mod 28 + 1 always differs from today; the 28th gives 1 and the 31st gives 4.
        Assert.False(f.CheckRunTime(sNow, "M" & (dtNow.Day Mod 28 + 1)))
        ' Tomorrow being the 1st means today is the month's last day.
        Assert.Equal(dtNow.AddDays(1).Day = 1, f.CheckRunTime(sNow, "M-"))
        Assert.True(f.CheckRunTime(sNow, Format(dtNow, "yyyy/MM/dd")))
        Assert.False(f.CheckRunTime(sNow, Format(dtNow.AddDays(1), "yyyy/MM/dd")))
        ' A bad rule is dropped, so it runs on any day, once for that time.
        Dim f2 As New fmMain
        ' This is a new instance, since f has already fired for sNow.
        Assert.True(f2.CheckRunTime(sNow, "W9"))
        Assert.False(f2.CheckRunTime(sNow, "X"))
        ' The same time with the same bad rule gives False on f2 but True on a fresh instance.
        Assert.True(New fmMain().CheckRunTime(sNow, "X"))
    End Sub

    <Fact>
    Sub File2ZipAddsFilesWith7zaAndFailsWithoutIt()
        Dim f As fmMain = ShowMain()
        Dim sDir As String = Path.Combine(Path.GetTempPath, "zip test")
        If Directory.Exists(sDir) Then Directory.Delete(sDir, True)
        Directory.CreateDirectory(sDir)
        Dim sZip As String = Path.Combine(sDir, "out.zip")
        For Each sName As String In {"a.txt", "b.txt"}
            File.WriteAllText(Path.Combine(sDir, sName), sName)
            ' Both calls write to the same zip, so it ends up holding both files.
            Assert.True(CBool(f.File2Zip(Path.Combine(sDir, sName), sZip)))
        Next
        Using oZip As ZipArchive = ZipFile.OpenRead(sZip)
            Assert.Equal({"a.txt", "b.txt"}, oZip.Entries.Select(Function(e) e.Name).OrderBy(Function(s) s))
        End Using
        ' ZipAndMail names its zip by month, not minute, so another month's run is not added to it.
        If Now.Second >= 55 Then Pump(6000)
        ' putIni writes to the ini that ShowMain restored, so these settings last only for this
        ' test.
        putIni("WVC_Path", sDir)
        putIni("WVC_EMail", "wvc@localhost")
        Dim sMonthZip As String = App.Path & "\Z" & Format(Now, "yyMMddHHmm") & ".zip"
        CallPrivate(f, "ZipAndMail")
        Assert.Contains("a.txt壓縮為" & sMonthZip & "完成", File.ReadAllText(gLOGFile))
        Dim s7za As String = Path.Combine(App.Path, "7za.exe")
        ' Without 7za.exe, File2Zip must fail. The Finally block links it back to /usr/bin/7za so
        ' later tests still find it.
        File.Delete(s7za)
        Try
            Assert.False(CBool(f.File2Zip(Path.Combine(sDir, "a.txt"), sZip)))
            Assert.Contains("沒找到壓縮工具程式:" & App.Path & "\7za.exe", File.ReadAllText(gLOGFile))
        Finally
            Process.Start("ln", "-sf /usr/bin/7za " & s7za).WaitForExit()
            f.Close()
        End Try
    End Sub

    <Fact>
    Sub NotifyEventHandlerWritesTheLog()
        Dim f As fmMain = ShowMain()
        Dim sMsg As String = "notice " & Guid.NewGuid.ToString
        f.NotifyEventHandler(sMsg)
        ' The pattern is WriteLog's time stamp followed by the message. The Guid keeps an earlier
        ' run's line from matching.
        Assert.Matches("\d{4}-\d\d-\d\d \d\d:\d\d:\d\d " & sMsg, File.ReadAllText(gLOGFile))
        f.Close()
    End Sub
End Class
