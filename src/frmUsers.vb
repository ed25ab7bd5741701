Imports System.Windows.Forms
Imports System.IO

Public Class frmUsers

    Private Sub frmUsers_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SavePause()
    End Sub

    Private Sub frmUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        loadLw()
        LoadPause()
    End Sub

    Private Sub loadLw()
        Dim strHeaders As String = "Accounts;45;0;Passwords;45;0"
        ListViewMakeColumnHeaders(lvwAccounts, strHeaders)
        FillListView(lvwAccounts)
    End Sub

    Private Sub ListViewMakeColumnHeaders(ByVal lvw As ListView, ByVal strHeader As String)
        With lvw
            .View = View.Details
            .LabelEdit = False
            .FullRowSelect = True
            .MultiSelect = False
        End With
        ' Make our columns
        Dim strCol() As String
        Dim intCounter As Integer
        lvw.Columns.Clear()
        strCol = Split(strHeader, ";")
        For intCounter = LBound(strCol) To UBound(strCol) Step 3
            Select Case strCol(intCounter + 2)
                Case 0
                    lvw.Columns.Add(strCol(intCounter), CInt(lvw.Width * strCol(intCounter + 1) / 100), HorizontalAlignment.Left)
                Case 1
                    lvw.Columns.Add(strCol(intCounter), CInt(lvw.Width * strCol(intCounter + 1) / 100), HorizontalAlignment.Right)
                Case 2
                    lvw.Columns.Add(strCol(intCounter), CInt(lvw.Width * strCol(intCounter + 1) / 100), HorizontalAlignment.Center)
            End Select
        Next
        lvw.Columns(0).ImageIndex = 0
    End Sub

    Private Sub FillListView(ByVal lvwName As ListView)
        Dim itmA As System.Array
        Dim strName As String
        Dim strPass As String
        Dim newItem As ListViewItem

        Dim nitm As Integer = 0
        Dim item As String
        lvwName.Items.Clear()
        strName = ""
        strPass = ""
        For Each entry As String In skype.getSkypeAccounts
            itmA = Split(entry, ";")
            nitm = 0
            For Each item In itmA
                If nitm = 0 Then
                    strName = item
                Else
                    strPass = skype.DecodePass(item)
                End If
                nitm += 1
            Next
            newItem = lvwName.Items.Add(strName)
            newItem.SubItems.Add(strPass)

        Next

    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If Trim(txtAccount.Text) = "" Or txtPassword.Text = "" Then
            MsgBox("Data incomplete!")
            Exit Sub
        End If
        AddAccount(skype.AccFile())
        loadLw()
    End Sub

    Private Sub AddAccount(ByVal AccountsFile As String, Optional ByVal Account As String = Nothing, Optional ByVal AccPassword As String = Nothing)
        If Account Is Nothing Then
            Account = Trim(txtAccount.Text)
        End If
        If AccPassword Is Nothing Then
            AccPassword = Trim(txtPassword.Text)
        End If
        Dim stream As StreamWriter = File.AppendText(AccountsFile)
        stream.WriteLine(Account & ";" & skype.EncodePass(AccPassword))
        stream.Flush()
        stream.Close()
        txtAccount.Text = ""
        txtPassword.Text = ""
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If skype.getSkypeAccounts.Count = 0 Then
            MsgBox("There are no accounts defined!")
            Exit Sub
        End If
        If lvwAccounts.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        DeleteAccount(lvwAccounts.SelectedItems.Item(0).Text)
        loadLw()
    End Sub


    Private Sub DeleteAccount(ByVal DelAccount As String)
        Dim itmA As System.Array
        Dim strName As String
        Dim strPass As String
        Dim newFile As String
        Dim newName As String
        Dim nitm As Integer = 0
        Dim item As String
        strName = ""
        strPass = ""
        newFile = ""
        newName = ""

        For Each entry As String In skype.getSkypeAccounts
            itmA = Split(entry, ";")
            nitm = 0
            For Each item In itmA
                If nitm = 0 Then
                    strName = item
                Else
                    strPass = skype.DecodePass(item)
                End If
                nitm += 1
            Next
            If DelAccount <> strName Then
                AddAccount(skype.AccTempFile, strName, strPass)
            End If

        Next
        newName = "Accounts.txt"
        newFile = skype.AccTempFile
        File.Delete(skype.AccFile)
        If File.Exists(newFile) Then
            My.Computer.FileSystem.RenameFile(newFile, newName)
        End If
    End Sub

    Private Sub LoadPause()
        If skype.pFile(1) = "" Then
            ' 1st time no pause registered
            txtPause.Text = skype.sPause
        Else
            txtPause.Text = skype.GetPause
        End If
    End Sub

    Private Sub SavePause()
        Dim actualPause As Int32
        If Not Trim(txtPause.Text) = "" And IsNumeric(txtPause.Text) Then
            actualPause = txtPause.Text
        Else
            Exit Sub
        End If
        If actualPause = skype.sPause Then
            Exit Sub
        ElseIf actualPause > skype.sPause And actualPause <= skype.maxPause Then
            StorePause(actualPause)
        ElseIf actualPause > skype.sPause And actualPause > skype.maxPause Then
            actualPause = skype.maxPause
            StorePause(actualPause)
        End If
    End Sub

    Private Sub StorePause(ByVal newPause As Int32)
        Dim pauseFile As StreamWriter = File.AppendText(skype.pFile(2))
        pauseFile.WriteLine(newPause)
        pauseFile.Flush()
        pauseFile.Close()
    End Sub

End Class
