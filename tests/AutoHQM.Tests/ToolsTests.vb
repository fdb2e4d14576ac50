' Checks the form's helper actions: picking a log file through an open dialog, double clicks that
' open the log or error file, show memory or list processes, the version tooltip, and a program
' update fetched over FTP. Opening a file is recorded by a shell script named xdg-open placed
' first on PATH, which appends each path it receives to a file that Opened polls. The constructor
' rewrites that script and clears the record before every test.
Imports System.ComponentModel
Imports System.Reflection

Public Class ToolsTests
    ''' <summary>Where the recording opener, an xdg-open first on PATH, writes what it was given.</summary>
    Private ReadOnly msOpened As String = Path.Combine(Path.GetTempPath, "opener", "opened")

    Sub New()
        Dim sDir As String = Path.GetDirectoryName(msOpened)
        Directory.CreateDirectory(sDir)
        ' The script appends its first argument as a whole line, so Opened can match the exact
        ' path.
        File.WriteAllText(Path.Combine(sDir, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & msOpened & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(sDir, "xdg-open")).WaitForExit()
        ' The directory is prepended only once, because the constructor runs again for each test
        ' in the same process.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(sDir) Then Environment.SetEnvironmentVariable("PATH", sDir & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' Clearing the record stops opens from an earlier test from satisfying Opened.
        File.Delete(msOpened)
    End Sub

    Private Function Opened(ByVal psFile As String) As Boolean
        ' Waits up to 5 for a recorded line equal to psFile.
        Return WaitFor(Function() File.Exists(msOpened) AndAlso File.ReadAllLines(msOpened).Contains(psFile), 5)
    End Function

    <Fact>
    Sub ViewLogOpensDialogInProgramFolderAndOpensPickedFile()
        Dim f As fmMain = ShowMain()
        Dim sDialog As String = Nothing
        ' The dialog is modal, so this timer ticks while it is open, types the log path into its
        ' editable combo and clicks Open.
        Dim oTimer As New Timer With {.Interval = 300}
        AddHandler oTimer.Tick,
            Sub()
                Dim oDialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.GetType.Name = "DialogForm")
                If oDialog Is Nothing Then Exit Sub
                oTimer.Stop()
                sDialog = oDialog.Text
                oDialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = gLOGFile
                oDialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            End Sub
        oTimer.Start()
        ' Returns only after the dialog has closed, so sDialog is already set for the asserts.
        f.cmdViewLog.PerformClick()
        Assert.Equal("Open", sDialog)
        Assert.Equal(App.Path, f.OpenFileDialog1.InitialDirectory)
        Assert.StartsWith("Log/Err files |*.log;*.Err", f.OpenFileDialog1.Filter)
        Assert.True(Opened(gLOGFile))
        f.Close()
    End Sub

    <Fact>
    Sub DoubleClickDateOpensLogClockOpensErrorFileOrSaysNotFound()
        Dim f As fmMain = ShowMain()
        Raise(f.lblDate, "OnDoubleClick", EventArgs.Empty)
        Assert.True(Opened(gLOGFile))
        ' With no error file, the label reports "not found" with the path instead of opening
        ' anything.
        File.Delete(gERRFile)
        Raise(f.lblMode, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("沒找到檔案:" & gERRFile, f.lblMsg.Text)
        File.WriteAllText(gERRFile, "")
        Raise(f.lblMode, "OnDoubleClick", EventArgs.Empty)
        Assert.True(Opened(gERRFile))
        f.Close()
    End Sub

    <Fact>
    Sub DoubleClickMessageShowsMemory()
        Dim f As fmMain = ShowMain()
        f.lblMsg.Text = ""
        Raise(f.lblMsg, "OnDoubleClick", EventArgs.Empty)
        ' Both amounts are in K and may carry thousands separators.
        Assert.Matches("^總記憶體: [\d,]+K, 可用量: [\d,]+K$", f.lblMsg.Text)
        f.Close()
    End Sub

    <Fact>
    Sub ClickVersionSetsTooltipToCreationTime()
        Dim f As fmMain = ShowMain()
        Raise(f.lblProgID, "OnClick", EventArgs.Empty)
        ' The label's tooltips, found through the handlers they hang on its events.
        Dim oEvents As EventHandlerList = GetType(Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f.lblProgID)
        Dim oTips = From oKey In GetType(Control).GetFields(BindingFlags.NonPublic Or BindingFlags.Static)
                    Let oHandler = oEvents(oKey.GetValue(Nothing)) Where oHandler IsNot Nothing
                    From oCall In oHandler.GetInvocationList Where TypeOf oCall.Target Is ToolTip
                    Select CType(oCall.Target, ToolTip).GetToolTip(f.lblProgID)
        ' The tip holds the creation time of AutoHQM.exe in the program folder, written as default
        ' date text.
        Assert.Contains(CStr(File.GetCreationTime(Path.Combine(App.Path, "AutoHQM.exe"))), oTips)
        f.Close()
    End Sub

    <Fact>
    Sub DoubleClickTitleListsProcesses()
        Dim f As fmMain = ShowMain()
        Raise(f.lblTitle, "OnDoubleClick", EventArgs.Empty)
        ' The list has one line per process, ending with its id, and includes the database server
        ' process.
        Assert.Contains(vbTab & Process.GetCurrentProcess.Id & Environment.NewLine, MsgText())
        Assert.Contains("postgres" & vbTab, MsgText())
        f.Close()
    End Sub

    <Fact>
    Sub UpdateFetchesProgramKeepsBakAndFailureLeavesItAlone()
        Dim sExe As String = Path.Combine(App.Path, "AutoHQM.exe")
        Dim sBak As String = Path.Combine(App.Path, "AutoHQM.bak")
        Dim oOld As Byte() = File.ReadAllBytes(sExe)
        ' New program text placed for the first update to fetch.
        File.WriteAllText("/tmp/autohqm/ftp/AutoHQM.EXE", "new build")
        Dim f As fmMain = ShowMain()
        Try
            f.cmdUpdateProg.PerformClick()
            Assert.Equal("程式更新完成:" & sExe, MsgText())
            Assert.Equal("new build", File.ReadAllText(sExe))
            ' The old exe is kept byte for byte as AutoHQM.bak, and the update button stays
            ' visible.
            Assert.Equal(oOld, File.ReadAllBytes(sBak))
            Assert.True(f.cmdUpdateProg.Visible)
            ' With FTPUrl pointing elsewhere the fetch fails, and the exe keeps the text from the
            ' first update.
            putIni("FTPUrl", "ftp://localhost:2122/")
            f.cmdUpdateProg.PerformClick()
            Assert.StartsWith("程式更新失敗:AutoHQM.EXE", MsgText())
            Assert.Equal("new build", File.ReadAllText(sExe))
        Finally
            ' Putting the original exe back from the bak lets later tests run against it.
            If File.Exists(sBak) Then
                File.Delete(sExe)
                File.Move(sBak, sExe)
            End If
            File.Delete("/tmp/autohqm/ftp/AutoHQM.EXE")
            f.Close()
        End Try
    End Sub
End Class
