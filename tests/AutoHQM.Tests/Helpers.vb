Imports System.Data.Odbc
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared steps of the tests: a fresh ini and a shown fmMain, pumping the message loop, reading
''' the grid, the mailbox of the SMTP stand-in and the HQ database.
''' </summary>
Module Helpers
    Public ReadOnly MailDir As String = "/tmp/autohqm/mail/new"

    ''' <summary>Resets the ini and the saved password, then shows a new fmMain.</summary>
    Function ShowMain(Optional ByVal psPwd As String = "") As fmMain
        File.Copy(Path.Combine(App.Path, "AutoHQM.ini.orig"), Path.Combine(App.Path, "AutoHQM.ini"), True)
        SaveSetting("BHQ", App.EXEName, "SmtpPWD", psPwd)
        Dim f As New fmMain
        f.Show()
        f.Activate()
        Pump(300)
        Return f
    End Function

    Sub Pump(ByVal piMs As Integer)
        Dim dtEnd As Date = Now.AddMilliseconds(piMs)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < dtEnd
    End Sub

    Function WaitFor(ByVal pCond As Func(Of Boolean), ByVal piSeconds As Integer) As Boolean
        Dim dtEnd As Date = Now.AddSeconds(piSeconds)
        Do Until pCond()
            If Now > dtEnd Then Return False
            Pump(50)
        Loop
        Return True
    End Function

    ''' <summary>The grid's rows after the header, Type and Message joined by a tab.</summary>
    Function GridRows(ByVal f As fmMain) As List(Of String)
        Dim oRows As New List(Of String)
        For Each oItem As ListViewItem In f.fgList.Items
            oRows.Add(oItem.SubItems(1).Text & vbTab & oItem.SubItems(2).Text)
        Next
        Return oRows
    End Function

    Function CallPrivate(ByVal f As Object, ByVal psName As String, ParamArray pArgs() As Object) As Object
        Return f.GetType.GetMethod(psName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, pArgs)
    End Function

    Sub SetField(ByVal f As Object, ByVal psName As String, ByVal pValue As Object)
        f.GetType.GetField(psName, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, pValue)
    End Sub

    ''' <summary>Raises a control's protected event method, such as OnDoubleClick.</summary>
    Sub Raise(ByVal ctl As Control, ByVal psOn As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(psOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {e})
    End Sub

    ''' <summary>Runs SQL on the HQ database; pValues fill its ? placeholders in order.</summary>
    Sub Sql(ByVal psSQL As String, ParamArray pValues() As Object)
        Using oCnt As New OdbcConnection(getIni(Path.Combine(App.Path, "AutoHQM.ini.orig"), "PARAM", "GCNT"))
            oCnt.Open()
            Using oCmd As New OdbcCommand(psSQL, oCnt)
                For Each oValue As Object In pValues
                    oCmd.Parameters.Add(New OdbcParameter With {.Value = oValue})
                Next
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Function MailFiles() As String()
        Return Directory.GetFiles(MailDir)
    End Function

    ''' <summary>The one mail stored since pBefore was listed, decoded.</summary>
    Function NewMail(ByVal pBefore As String()) As String
        WaitFor(Function() MailFiles.Except(pBefore).Any, 10)
        Return ReadMail(MailFiles.Except(pBefore).Single)
    End Function

    ''' <summary>Subject, recipients and body of a stored mail, decoded by Python's email package.</summary>
    Function ReadMail(ByVal psFile As String) As String
        Dim oInfo As New ProcessStartInfo("/usr/bin/python3", "-c ""import email,email.policy,sys;m=email.message_from_binary_file(open(sys.argv[1],'rb'),policy=email.policy.default);print(m['subject']);print(m['to']);print(m.get_body().get_content())"" """ & psFile & """")
        oInfo.UseShellExecute = False
        oInfo.RedirectStandardOutput = True
        oInfo.StandardOutputEncoding = Text.Encoding.UTF8
        oInfo.EnvironmentVariables("PYTHONIOENCODING") = "utf-8"
        Using oProc As Process = Process.Start(oInfo)
            Return oProc.StandardOutput.ReadToEnd
        End Using
    End Function

    ''' <summary>The message window's text, or Nothing when none is open.</summary>
    Function MsgText() As String
        For Each oForm As Form In Application.OpenForms
            If TypeOf oForm Is frmMsg Then Return CType(oForm, frmMsg).txtMsg.Text
        Next
        Return Nothing
    End Function
End Module
