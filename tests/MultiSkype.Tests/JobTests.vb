' One test a job of MultiSkype (J1-J7), then the rules that they rest on. Run under Xvfb and MONO_IOMAP=all.
Public Class JobTests

    ''' <summary>
    ''' Each test instance gets a new random temp folder, so files written by one test are not seen
    ''' by the next.
    ''' </summary>
    Private ReadOnly DataFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' This is the default frmInfo instance from My.Forms. The tests read its controls after calls
    ''' into skype, so it must be the instance that skype updates.
    ''' </summary>
    Private ReadOnly Info As MultiSkype.frmInfo = Global.MultiSkype.My.MyProject.Forms.frmInfo

    Public Sub New()
        ' This is set before any skype path call, so the account and pause files used by the test
        ' resolve under DataFolder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", DataFolder)
        ' 10000 is the baseline pause: J1 expects "Pause: 10000 ms", and the pause theory expects
        ' txtPause to show 10000.
        skype.sPause = 10000
        ' Module state outlives a test, so a click left over from J2 must not carry into the next
        ' Cmd_CD.
        skype.PushedButton = False
        Info.Show()
    End Sub

    Private Sub WriteAccounts(ByVal ParamArray accounts() As String)
        ' Each line is "account;encoded password", and the password is "pw-" plus the account. For
        ' example, alice becomes "alice;" followed by the encoding of "pw-alice".
        File.WriteAllLines(skype.AccFile(), accounts.Select(Function(a) a & ";" & skype.EncodePass("pw-" & a)))
    End Sub

    Private Function ShownUsers() As frmUsers
        Dim users As New frmUsers
        ' The form is shown rather than only constructed, so its load code fills lvwAccounts and
        ' txtPause before the asserts.
        users.Show()
        Return users
    End Function

    ' Runs a step that opens a modal box; a timer reads the box's text and closes it.
    Private Function ModalTextOf(ByVal stepToRun As Action) As String
        Dim text As String = Nothing
        ' A WinForms timer ticks on the UI thread. ShowDialog runs its own message loop, so ticks
        ' still fire while stepToRun is blocked inside the modal box.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' The newest modal form is taken as the box. If none is open
                                    ' yet, the timer keeps polling every 200 ms.
                                    Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
                                    If box Is Nothing Then Exit Sub
                                    ' The timer is stopped first, so only one box is read and
                                    ' closed.
                                    closer.Stop()
                                    ' A message box form keeps its text in the private field
                                    ' msgbox_text. Other forms, such as frmUsers, lack that field,
                                    ' and their caption is read instead.
                                    Dim message = box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                    text = If(message Is Nothing, box.Text, CStr(message.GetValue(box)))
                                    box.Close()
                                End Sub
        closer.Start()
        stepToRun()
        ' If no modal box ever opened, text stays Nothing.
        closer.Dispose()
        Return text
    End Function

    <Fact>
    Public Sub J1_StartWindowCountsDownThenShowsPauseAndSteps()
        Dim seen As New List(Of String)
        ' This polls the button text every 100 ms while Cmd_CD(1) counts down.
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub() seen.Add(Info.btnConfig.Text)
        watch.Start()
        ' False means no click arrived during the countdown.
        Assert.False(skype.Cmd_CD(1))
        watch.Dispose()
        ' Distinct collapses repeated polls, so the order must be 1 s, then 0 s, then AppInfo once
        ' the countdown ends.
        Assert.Equal({"Configuration (1 s)", "Configuration (0 s)", skype.AppInfo}, seen.Distinct().Append(Info.btnConfig.Text).Distinct())
        skype.GetPause()
        Assert.Equal("Pause: 10000 ms", Info.lblPause.Text)
        skype.KillSkypes()
        Assert.Equal("Killing Skypes", Info.lblInfo.Text)
    End Sub

    <Fact>
    Public Sub J2_ClickDuringCountdownOpensTheAccountsDialog()
        Dim click As New Timer With {.Interval = 100}
        ' The click lands inside the 5-second countdown, so Cmd_CD reports True.
        AddHandler click.Tick, Sub() Info.btnConfig.PerformClick()
        click.Start()
        Assert.True(skype.Cmd_CD(5))
        click.Dispose()
        ' ShowDialog blocks, so the caption is read by ModalTextOf.
        Assert.Equal("Skype accounts", ModalTextOf(Sub() Global.MultiSkype.My.MyProject.Forms.frmUsers.ShowDialog()))
    End Sub

    <Fact>
    Public Sub J3_ListsEachAccountWithItsPassword()
        WriteAccounts("alice", "bob")
        Dim users = ShownUsers()
        Assert.Equal(2, users.lvwAccounts.Columns.Count)
        ' Passwords are listed decoded, beside each account.
        Assert.Equal({"alice pw-alice", "bob pw-bob"}, users.lvwAccounts.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text))
    End Sub

    <Fact>
    Public Sub J4_AddAppendsAnEncryptedLineAndReloads()
        WriteAccounts("alice")
        Dim users = ShownUsers()
        users.txtAccount.Text = "bob"
        users.txtPassword.Text = "pw-bob"
        users.btnAdd.PerformClick()
        ' The new account is appended after the existing line, with its password encoded.
        Assert.Equal({"alice;" & skype.EncodePass("pw-alice"), "bob;" & skype.EncodePass("pw-bob")}, File.ReadAllLines(skype.AccFile()))
        Assert.NotEqual("pw-bob", skype.EncodePass("pw-bob"))
        Assert.Equal("pw-bob", skype.DecodePass(skype.EncodePass("pw-bob")))
        ' Both boxes are cleared after a successful add.
        Assert.Equal("", users.txtAccount.Text & users.txtPassword.Text)
        Assert.Equal(2, users.lvwAccounts.Items.Count)
    End Sub

    <Fact>
    Public Sub AddWithAnEmptyFieldWritesNothing()
        Dim users = ShownUsers()
        ' A lone space counts as missing, so the add is refused.
        users.txtAccount.Text = " "
        users.txtPassword.Text = "pw-bob"
        Assert.Equal("Data incomplete!", ModalTextOf(AddressOf users.btnAdd.PerformClick))
        ' ReadAllLines needs the file to exist, so showing frmUsers must leave an empty account
        ' file behind.
        Assert.Empty(File.ReadAllLines(skype.AccFile()))
    End Sub

    <Fact>
    Public Sub J5_DeleteRewritesTheFileWithoutTheSelectedAccount()
        WriteAccounts("alice", "bob", "carol")
        Dim users = ShownUsers()
        ' The selection decides what is deleted: here bob goes, whatever text is typed.
        users.lvwAccounts.Items(1).Selected = True
        users.txtAccount.Text = "typed"
        users.txtPassword.Text = "typed"
        users.btnDelete.PerformClick()
        Assert.Equal({"alice;" & skype.EncodePass("pw-alice"), "carol;" & skype.EncodePass("pw-carol")}, File.ReadAllLines(skype.AccFile()))
        Assert.Equal(2, users.lvwAccounts.Items.Count)
    End Sub

    <Fact>
    Public Sub DeleteWithNoAccountsSaysSo()
        Dim users = ShownUsers()
        Assert.Equal("There are no accounts defined!", ModalTextOf(AddressOf users.btnDelete.PerformClick))
    End Sub

    <Fact>
    Public Sub J6_ClosingStoresAPauseAboveTheStoredOne()
        ' The pause stored in pFile(2) is what txtPause shows on open.
        File.WriteAllText(skype.pFile(2), "15000")
        Dim users = ShownUsers()
        Assert.Equal("15000", users.txtPause.Text)
        users.txtPause.Text = "20000"
        users.Close()
        ' 20000 is above 15000, so closing writes it to pFile(1).
        Assert.Equal("20000", File.ReadAllText(skype.pFile(1)).Trim())
    End Sub

    <Theory>
    <InlineData("40000", "30000")>
    <InlineData("", "")>
    <InlineData("abc", "")>
    <InlineData("9000", "")>
    Public Sub PauseIsCappedAndOnlyANumberAboveTheCurrentIsStored(ByVal typed As String, ByVal stored As String)
        Dim users = ShownUsers()
        ' With no stored pause, txtPause shows sPause. 40000 is capped to 30000, while an empty
        ' value, "abc", and 9000 (not above 10000) are not stored.
        Assert.Equal("10000", users.txtPause.Text)
        users.txtPause.Text = typed
        users.Close()
        ' An empty result from pFile(1) is read as nothing stored.
        Assert.Equal(stored, If(skype.pFile(1) = "", "", File.ReadAllText(skype.pFile(1)).Trim()))
    End Sub

    <Fact>
    Public Sub J7_LaunchStartsOneSkypePerAccountAndLeavesThemRunning()
        WriteAccounts("alice", "bob")
        File.WriteAllText(skype.pFile(2), "500")
        ' The stand-in in stubs/ logs beside itself, where MONO_IOMAP=all puts the client's path.
        Dim log As String = "/Program Files (x86)/Skype/Phone/Skype.log"
        ' The old log is cleared so only this run's sign-ins are compared.
        File.Delete(log)
        Using program = Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MultiSkype.exe"))
            ' The launcher must exit within 60 s while the clients it started keep running.
            Assert.True(program.WaitForExit(60000))
        End Using
        ' Clients are counted before KillSkypes ends them: two accounts should give two processes.
        Dim running = Process.GetProcesses().Count(Function(p) p.ProcessName.StartsWith("Skype"))
        skype.KillSkypes()
        Assert.Equal(2, running)
        ' The second account is started with /Secondary.
        Assert.Equal({"Signed in alice with password pw-alice", "Signed in bob with password pw-bob as secondary"}, File.ReadAllLines(log))
    End Sub

    <Fact>
    Public Sub LaunchEndsWhenSkypeExitsAtOnce()
        WriteAccounts("alice")
        File.WriteAllText(skype.pFile(2), "500")
        Dim client As String = "/Program Files (x86)/Skype/Phone/Skype.exe"
        File.Move(client, client & ".stand-in")
        Try
            ' /bin/true exits at once, and the launcher must still finish.
            File.Copy("/bin/true", client)
            Using program = Process.Start("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MultiSkype.exe"))
                Dim ended As Boolean = program.WaitForExit(60000)
                ' The launcher is killed on timeout so a hung run does not outlive the test.
                If Not ended Then program.Kill()
                Assert.True(ended)
            End Using
        Finally
            File.Delete(client)
            ' The client file is restored even on failure, because J7 depends on it.
            File.Move(client & ".stand-in", client)
        End Try
    End Sub

End Class
