' Lets the user edit the machine-wide PATH environment variable as a list, one entry per item.
' load_PATH splits the stored value on semicolons into PathList, and the Enivi field keeps the raw
' string it read. The list and TextArea are edited through the add, save, delete and file or
' folder picker buttons. write_Click joins the list back together, path_Exists checks each entry,
' and reg_w writes the result. Before each write, BackUp saves the current value as a numbered log
' file in a BackUp folder beside the executable, and Form2 is opened over those files.
Option Compare Text
Imports System
Imports System.IO
Imports System.IO.Path
Imports System.Collections.Generic
Imports System.Environment


Public Class Form1
    ''' <summary>
    ''' Raw PATH text from the last load_PATH call, or the placeholder item when PATH is empty.
    ''' </summary>
    Dim Enivi As String

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '起動時処理
        load_PATH()

    End Sub

    Private Sub help() Handles Me.HelpButtonClicked
        'ヘルルプファイルを開きます
        If File.Exists(Application.StartupPath & "\ReadMe.txt") = False Then
            MsgBox("ヘルプファイル「ReadMe.txt」が見つかりません。", vbCritical, "エラー - PathEdit")
        Else
            ' Opens the text file with whatever program the shell associates with .txt.
            System.Diagnostics.Process.Start(Application.StartupPath & "\ReadMe.txt")
        End If

    End Sub

    Public Sub BackUp()
        'バックアップ
        If Directory.Exists(Application.StartupPath & "\BackUp") = False Then
            '存在しない時
            Directory.CreateDirectory(Application.StartupPath & "\BackUp")
        End If
        ' The number is the lowest one not taken: with backup_1 to backup_3 present this writes
        ' backup_4.log, and after backup_1.log is deleted it writes backup_1.log again.
        Dim i As Integer = 1
        Do While File.Exists(Application.StartupPath & "\BackUp" & "\backup_" & i & ".log")
            i = i + 1
        Loop
        Dim ofile As New StreamWriter(Application.StartupPath & "\BackUp" & "\backup_" & i & ".log")
        ' The file holds a "PATH-BACKUP:" line with the timestamp in the current culture's format,
        ' followed by the machine PATH value as it stands before any write.
        ofile.Write("PATH-BACKUP:" & Date.Now & vbCrLf & GetEnvironmentVariable("PATH", EnvironmentVariableTarget.Machine))
        ofile.Dispose()
    End Sub
    Private Sub Backup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Backup_button.Click
        'PATHをバックアップします
        label.Text = "PATHバックアップ..."
        BackUp()
        label.Text = "PATHバックアップ完了" & " BACKUP-PATH:" & Date.Now
    End Sub


    ''' <summary>
    ''' Runs whenever code changes the selection too, so the add and save buttons fill TextArea with
    ''' the new item by selecting it.
    ''' </summary>
    Private Sub show_enivi() Handles PathList.SelectedIndexChanged
        'ListBoxの項目を表示する
        TextArea.Text = PathList.SelectedItem
    End Sub


    Public Sub load_PATH()

        label.Text = "PATH読み取り中..."
        'コントロール内で環境変数PATHを読み取る関数
        Dim a As Integer
        Dim i As Integer
        Dim t As Integer

        PathList.Items.Clear()

        'リストボックスへ表示
        Enivi = GetEnvironmentVariable("PATH", EnvironmentVariableTarget.Machine)

        If Enivi = "" Then
            'もしPath環境変数がないならば
            Enivi = "新しい項目..."
        End If

        a = Enivi.Length     '<-- 環境変数PATHの文字数
        i = 0
        Do
            ' a counts the characters not yet consumed, so Right(Enivi, a) is the unread tail. For
            ' "C:\a;D:\b" (9 chars), t is 5 and "C:\a" is inserted, a becomes 4 and the tail
            ' "D:\b" has no semicolon, so it is inserted as the last item.
            t = InStr(Strings.Right(Enivi, a), ";")
            If t < 1 Then
                ' A trailing semicolon leaves a at 0, so an empty item is added. A doubled ";;"
                ' likewise yields an empty entry between them.
                PathList.Items.Insert(i, Strings.Right(Enivi, a))
                Exit Do
            End If

            PathList.Items.Insert(i, Strings.Left(Strings.Right(Enivi, a), t - 1))
            a = a - t
            i = i + 1
        Loop
        label.Text = "PATH読み取り完了"
    End Sub

    Private Sub reload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reload_button.Click
        'リロードする
        load_PATH()
    End Sub
    Private Sub LoadBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loadBu_button.Click
        If Directory.Exists(Application.StartupPath & "\BackUp") = False Then
            '存在しない時
            Directory.CreateDirectory(Application.StartupPath & "\BackUp")
        End If
        If Directory.GetFiles(Application.StartupPath & "\BackUp").Length = 0 Then
            MsgBox("バックアップファイルがありません。", vbInformation, "情報 - PathEdit")
        Else
            Form2.Owner = Me
            Form2.Visible = False
            Form2.ShowDialog(Me)
        End If
    End Sub
    Private Sub write_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles write_button.Click
        '環境変数PATH書き込みボタンの処理
        'EnvironmentVariableTarget,書き込み処理関数を実行

        label.Text = "PATH自動バックアップ..."
        ' This backup is written before the checks and confirmations below, so it exists even when
        ' the user then declines the write.
        BackUp()
        label.Text = "PATH自動バックアップ完了。PATH-BACKUP:" & Date.Now

        ' Items are joined with ";" and no trailing separator: ["C:\a","D:\b"] gives "C:\a;D:\b".
        ' An empty list gives "", which is still passed on for checking and writing.
        Dim pathdata As String = ""
        Dim i As Integer

        For i = 1 To PathList.Items.Count
            pathdata = pathdata + PathList.Items.Item(i - 1)
            If Not i = PathList.Items.Count Then
                pathdata = pathdata + ";"
            End If
        Next i
        If path_Exists(PathList) = True Then

            reg_w(pathdata)
        End If
    End Sub

    ''' <summary>
    ''' Returns True when every entry exists, or when the user accepts the listed invalid ones.
    ''' </summary>
    Public Function path_Exists(ByVal Box As ListBox)
        Dim invalid_paths As String = ""
        'すべてのカレントディレクトリに対してパスが存在するか調べる。
        For indexli = 0 To Box.Items.Count - 1
            ' %VAR% references are expanded first, and an entry passes if it names either an
            ' existing file or an existing directory. An empty entry or the placeholder text
            ' normally fails both tests.
            If File.Exists(ExpandEnvironmentVariables(Box.Items(indexli))) = False AndAlso Directory.Exists(ExpandEnvironmentVariables(Box.Items(indexli))) = False Then

                invalid_paths = invalid_paths & Box.Items(indexli) & vbCrLf
            End If
        Next
        If Len(invalid_paths) <> 0 Then

            ' Only No stops the write.
            If MsgBox(invalid_paths + "は無効なパスです。" & vbCrLf & "環境変数に追加しますか？", vbYesNo + vbExclamation + vbDefaultButton2, "確認 - PathEdit") = vbNo Then
                Return False
            End If
        End If
        Return True
    End Function


    Private Sub add_button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles add_button.Click
        '空のListBoxの項目を追加して、それを選択する
        If PathList.SelectedIndex = -1 And Len(TextArea.Text) <> 0 Then
            PathList.Items.Add(TextArea.Text)
            PathList.SelectedIndex = PathList.Items.Count - 1
        Else
            PathList.Items.Add("新しい項目...")
            PathList.SelectedIndex = PathList.Items.Count - 1
        End If
    End Sub

    Private Sub del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles del_button.Click
        '指定されたListBoxの項目を削除する
        If MsgBox("選択された項目" & vbCrLf & PathList.GetItemText(PathList.SelectedItem) & vbCrLf & "をリストから削除します。" & "よろしいですか？" & vbCrLf & "※環境変数PATHから削除されるわけではありません。", vbYesNo + vbQuestion + vbDefaultButton2, "削除の確認 - PathEdit") = vbYes Then
            If PathList.SelectedIndex <> -1 Then PathList.Items.RemoveAt(PathList.SelectedIndex)
        End If
    End Sub

    Private Sub resave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles resave_button.Click
        '指定されたListBoxの項目の再保存
        If PathList.SelectedIndex <> -1 Then
            ' With a selection, the item is overwritten even by empty text. Without one, empty
            ' text is ignored.
            PathList.Items.Item(PathList.SelectedIndex) = TextArea.Text
        ElseIf Len(TextArea.Text) <> 0 Then
            PathList.Items.Add(TextArea.Text)
            PathList.SelectedIndex = PathList.Items.Count - 1
        End If
    End Sub

    Sub reg_w(ByVal pathdata As String)
        '環境変数を書き込む関数
        '環境変数を変更します。本当によろしいですか
        If MsgBox("環境変数PATHを変更します。" & vbCrLf & "本当によろしいですか？", vbYesNo + vbExclamation + vbDefaultButton2, "変更の確認 - PathEdit") = vbYes Then
            label.Text = "PATH自動バックアップ..."
            BackUp()

            label.Text = "PATH自動バックアップ完了。PATH-BACKUP:" & Date.Now
            Try
                ' The Machine target stores the value system-wide. A SecurityException from this
                ' call skips the reload, so the list keeps the edits.
                SetEnvironmentVariable("PATH", pathdata, EnvironmentVariableTarget.Machine)
                ' Reload only after the write, so a refused or failed write keeps the unsaved edits.
                load_PATH()
            Catch ex As System.Security.SecurityException
                '例外が投げられた時
                MsgBox("アクセス権限がありません。" & vbCrLf & "管理者権限で実行して下さい。", vbCritical, "エラー - PathEdit")
            End Try
        End If
    End Sub

    Private Sub Fileview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fileview_button.Click
        'カレントディレクトリ選択ダイヤログ(ファイル)
        OpenFileDialog1.InitialDirectory = GetFolderPath(SpecialFolder.ProgramFiles)
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextArea.Text = OpenFileDialog1.FileName
        End If
        OpenFileDialog1.Dispose()
    End Sub

    Private Sub Dirview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dirview_button.Click
        'カレントディレクトリ選択ダイヤログ(ディレクトリ)
        FolderBrowserDialog1.SelectedPath = GetFolderPath(SpecialFolder.ProgramFiles)

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextArea.Text = FolderBrowserDialog1.SelectedPath
        End If
        FolderBrowserDialog1.Dispose()

    End Sub

    Private Sub exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exit_button.Click
        '終了メニュー
        If MsgBox("終了します。よろしいですか？" & vbCrLf & "※書き込み処理をしていないデータは破棄されます。", vbYesNo + vbQuestion, "確認 - PathEdit") = vbYes Then
            Me.Close()
        End If

    End Sub

    Private Sub opencontrol_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles OpenControl_label.LinkClicked
        ' Opens the System Properties control panel applet, where environment variables can also
        ' be edited.
        System.Diagnostics.Process.Start("sysdm.cpl")
    End Sub
End Class
