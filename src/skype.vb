Imports System.IO
Imports System.Threading

''' <summary>
''' Module-level fields carry state between the steps: StartSkype stores the launched process id in
''' PID for the wait loop in RunInstances, and RunInstances counts launched accounts in nAccount for
''' the instance check in Main.
''' </summary>
Module skype
    'App Info
    Public AppInfo As String = "MultiSkype v0.5 (.Net 3.0)"

#Region "Private Global Vars"
    'System
    Private fName As String
    Private fArguments As String
    Private PID As String
    'Accounts
    Public nAccount As Integer = 0
    Private Estado As Boolean = False
#End Region

    ''' <summary>
    ''' Key for Simple3Des in EncodePass and DecodePass; stored passwords decode only with the same
    ''' value they were encoded with.
    ''' </summary>
    Public CypherPassword As String = "<cypher-password>"
    Private Clock As System.Timers.Timer

    'app settings
    Public RunningFolderPath As String
    ''' <summary>
    ''' Milliseconds; GetPause replaces it with the first line of pause.txt when that file exists,
    ''' and it caps both WaitForExit in StartSkype and the polling loop in RunInstances.
    ''' </summary>
    Public sPause As Integer = 10000
    Public maxPause As Integer = 30000
    ''' <summary>
    ''' Seconds for the Cmd_CD countdown; the loop runs while Time &gt;= 0, so 5 gives six ticks (5
    ''' down to 0), about six seconds.
    ''' </summary>
    Public ClockInterval As Integer = 5
    ''' <summary>
    ''' Checked by Cmd_CD after each tick; once True, the countdown ends and Main opens frmUsers.
    ''' </summary>
    Public PushedButton As Boolean = False

    <STAThread>
    Sub Main(ByVal args() As String)
        RunningFolderPath = LocalAppdataPath()
        frmInfo.Show()

        ' Cmd_CD returns True only if PushedButton became True before the countdown ran out.
        If Cmd_CD(skype.ClockInterval) Then
            frmInfo.Hide()
            frmUsers.ShowDialog()
            frmInfo.Show()
        End If

        Application.DoEvents()

        ' GetPause has to run before RunInstances because sPause sizes every wait there.
        GetPause()
        ' Existing Skype processes are killed first so the first account launches as the primary
        ' instance, without /Secondary.
        KillSkypes()
        RunInstances()

        ' One retry only: if the count differs, everything is killed and relaunched, and the
        ' second attempt is not checked before End.
        If Not SkypeCountMatches(nAccount) Then
            KillSkypes()
            RunInstances()
        End If

        End
    End Sub

    Private Sub RunInstances()
        If getSkypeAccounts.Count = 0 Then
            MsgBox("There are no accounts defined!", MsgBoxStyle.OkOnly)
        Else
            Dim ns As Integer
            Dim acc, pass As String
            Dim linha_acc As Array
            ns = 0
            acc = ""
            pass = ""
            nAccount = 0

            ' Each line is "account;encodedpassword", e.g. "alice;XYZ" gives acc "alice" and pass
            ' DecodePass("XYZ"); pass is not reset per line, so a line without a semicolon reuses
            ' the previous password.
            For Each linha As String In getSkypeAccounts()
                linha_acc = Split(linha, ";")
                ns = 0
                For Each item As String In linha_acc
                    If ns = 0 Then
                        acc = item
                    Else
                        pass = DecodePass(item)
                    End If
                    ns = ns + 1
                Next
                frmInfo.lblInfo.Text = "Starting " & acc
                Application.DoEvents()
                ' StartSkype itself already blocks up to sPause through WaitForExit before this
                ' polling starts.
                StartSkype(acc, pass, nAccount)

                'Wait until Skype starts, for at most the pause
                Estado = False
                Dim waited As Integer = 0
                ' Polls every 100 ms, so with sPause 10000 there are at most 100 checks; it stops
                ' early once the process id is found.
                Do Until Estado = True Or waited >= skype.sPause
                    Estado = IsProcessRunning(skype.PID)
                    Thread.Sleep(100)
                    waited += 100
                Loop

                nAccount += 1

            Next
            ' Extra 3 s settle time before Main counts the running instances.
            Thread.Sleep(3000)
        End If
    End Sub

    Private Sub StartSkype(ByVal Account As String, ByVal AccPass As String, ByVal nAccount As Integer)
        Dim fStart As New ProcessStartInfo

        fName = "C:\Program Files (x86)\Skype\Phone\Skype.exe"

        ' Only the first account (index 0) starts without /Secondary.
        If nAccount = 0 Then
            fArguments = "/username:" & Account & " /password:" & AccPass & " /nosplash /minimized"
        Else
            fArguments = "/Secondary /username:" & Account & " /password:" & AccPass & " /nosplash /minimized"
        End If


        fStart.FileName = skype.fName
        fStart.WindowStyle = ProcessWindowStyle.Normal
        fStart.Arguments = skype.fArguments

        Dim Skyp As Process = Process.Start(fStart)
        skype.PID = Skyp.Id.ToString
        ' Returns as soon as the process exits, otherwise after sPause ms.
        Skyp.WaitForExit(skype.sPause)
    End Sub

    Public Function IsProcessRunning(ByVal processId As String) As Boolean
        Dim cProcesses As Process() = Process.GetProcesses

        For Each cProcess As Process In cProcesses

            If cProcess.Id.ToString = processId Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function SkypeCountMatches(ByVal nAccount As Integer) As Boolean
        frmInfo.lblInfo.Text = "Checking Skype Instances"
        Dim nCount As Integer = 0

        For Each myProcess In Process.GetProcesses
            ' The prefix test counts every process whose name starts with "Skype", not only those
            ' launched here.
            If myProcess.ProcessName.StartsWith("Skype") Then
                nCount += 1
            End If
        Next
        frmInfo.lblInfo.Text = "Skype instances: " & nCount

        ' E.g. three accounts but four matching processes gives False.
        If nCount = nAccount Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub KillSkypes()
        frmInfo.lblInfo.Text = "Killing Skypes"

        For Each myProcess In Process.GetProcesses
            If myProcess.ProcessName.StartsWith("Skype") Then
                myProcess.Kill()
            End If
        Next
    End Sub

    Public Function AccFile() As String
        ' RunningFolderPath is used as a scratch variable and cleared to "" afterwards, so the
        ' value set in Main does not survive this call.
        RunningFolderPath = LocalAppdataPath() & "\Accounts.txt"

        If Not File.Exists(RunningFolderPath) Then
            ' Dispose closes the handle from File.Create so a later StreamReader can open the
            ' file.
            File.Create(RunningFolderPath).Dispose()
        End If

        AccFile = RunningFolderPath

        RunningFolderPath = ""
    End Function

    Public Function AccTempFile() As String
        RunningFolderPath = LocalAppdataPath() & "\Accounts_tmp.txt"

        If Not File.Exists(RunningFolderPath) Then
            File.Create(RunningFolderPath).Dispose()
        End If

        AccTempFile = RunningFolderPath

        RunningFolderPath = ""
    End Function

    ''' <summary>
    ''' nTipo 1 returns the path only if the file exists, otherwise ""; nTipo 2 recreates an empty
    ''' file and returns its path; any other value returns "".
    ''' </summary>
    Public Function pFile(ByVal nTipo As Integer) As String
        Dim fp As String = ""
        RunningFolderPath = LocalAppdataPath() & "\pause.txt"

        If nTipo = 1 Then 'Read File
            If Not File.Exists(RunningFolderPath) Then
                fp = ""
            Else
                fp = RunningFolderPath
            End If
        ElseIf nTipo = 2 Then 'write to file
            If Not File.Exists(RunningFolderPath) Then
                File.Create(RunningFolderPath).Dispose()
            Else
                File.Delete(RunningFolderPath)
                File.Create(RunningFolderPath).Dispose()
            End If
            fp = RunningFolderPath
        End If

        pFile = fp

        RunningFolderPath = ""
    End Function

    'Users
    Public Function getSkypeAccounts() As ArrayList
        Dim arquivo As String = AccFile()

        Dim SR As New StreamReader(arquivo)
        Dim al As New ArrayList

        ' Peek returns -1 at end of stream, so an empty accounts file yields an empty list.
        While SR.Peek <> -1
            al.Add(SR.ReadLine)
        End While

        getSkypeAccounts = al

        SR.Close()
    End Function

    'Paused
    Public Function GetPause() As Integer
        Dim tPause As Integer

        If pFile(1) <> "" Then
            Dim SR As New StreamReader(pFile(1))
            ' Only the first line is read; CInt throws if it is empty or not numeric.
            tPause = CInt(SR.ReadLine)
            SR.Close()

            skype.sPause = tPause
        Else
            tPause = skype.sPause
        End If

        frmInfo.lblPause.Text = "Pause: " & skype.sPause & " ms"

        Return tPause
    End Function

    Public Function EncodePass(ByVal AccPass As String) As String
        Dim cripto As New Simple3Des(CypherPassword)
        Return cripto.EncryptData(AccPass)
    End Function

    Public Function DecodePass(ByVal AccPass As String) As String
        Dim cripto As New Simple3Des(CypherPassword)
        Return cripto.DecryptData(AccPass)
    End Function

    Public Function Cmd_CD(ByVal Time As Integer) As Boolean
        frmInfo.btnConfig.FlatAppearance.BorderSize = 1
        frmInfo.btnConfig.FlatAppearance.BorderColor = Color.Black

        Dim cResult As Boolean
        ' With Time = 5 the label shows 5, 4, ... 0; cResult stays False if the button is never
        ' pushed.
        While Time >= 0
            frmInfo.btnConfig.Text = "Configuration (" & Time.ToString & " s)"
            Time -= 1
            Thread.Sleep(1000)
            ' DoEvents lets the form process clicks during the sleep-based countdown.
            Application.DoEvents()

            If skype.PushedButton = True Then
                cResult = True
                Exit While
            Else
                cResult = False
            End If
        End While

        frmInfo.btnConfig.FlatAppearance.BorderSize = 0
        frmInfo.btnConfig.Text = skype.AppInfo

        Return cResult
    End Function

    Public Function LocalAppdataPath() As String
        Dim userPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim runPath As String = userPath & "\Multiskype"

        ' Creates the Multiskype folder on first use so the account and pause files can be created
        ' in it.
        If Not IO.Directory.Exists(runPath) Then
            IO.Directory.CreateDirectory(runPath)
        End If

        LocalAppdataPath = runPath
    End Function
End Module
