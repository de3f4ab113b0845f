' Lists the numbered backup logs in the BackUp folder, shows the semicolon-separated entries of
' the chosen log, and restores it. Selecting a log fills PathBox, and Load_Click first backs up
' the current state through Form1. List index N always maps to backup_(N+1).log.
Imports System.IO
Public Class Form2
	Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		LogList.Items.Clear()
		Dim i As Integer = 1
		Dim SR As IO.StreamReader = New IO.StreamReader(Application.StartupPath + "\BackUp\backup_" & i & ".log")
		' The total file count in the folder sets the loop bound, so the files are expected to be
		' backup_1.log up to that count.
		Dim files As Integer = System.IO.Directory.GetFiles(Application.StartupPath + "\BackUp").Length
		For i = 1 To files
			SR.Dispose()
			SR = New IO.StreamReader(Application.StartupPath + "\BackUp\backup_" & i & ".log")
			' The text from the 13th character of each log's first line becomes its list entry.
			LogList.Items.Insert(i - 1, Mid(SR.ReadLine(), 13))
		Next
		SR.Dispose()
		' Selecting the last entry raises SelectedIndexChanged, so move_list fills PathBox.
		LogList.SelectedIndex = LogList.Items.Count - 1
	End Sub
	Private Sub move_list() Handles LogList.SelectedIndexChanged
		Dim SR As IO.StreamReader = New IO.StreamReader(Application.StartupPath + "\BackUp\backup_" & LogList.SelectedIndex + 1 & ".log")
		SR.ReadLine()
		Dim data As String = SR.ReadToEnd()
		Dim start As Integer = data.Length
		Dim item_counter As Integer = 0
		Dim Kugiri_location As Integer = 0
		PathBox.Items.Clear()
		Do
			' start counts the unread characters at the end of data. For "a;b", the semicolon is
			' found at 2, "a" is added and start becomes 1, then "b" is added as the last item.
			Kugiri_location = InStr(Microsoft.VisualBasic.Right(data, start), ";", CompareMethod.Text)
			If Kugiri_location < 1 Then
				PathBox.Items.Insert(item_counter, Microsoft.VisualBasic.Right(data, start))
				Exit Do
			Else
				PathBox.Items.Insert(item_counter, Microsoft.VisualBasic.Left(Microsoft.VisualBasic.Right(data, start), Kugiri_location - 1))
				start = start - Kugiri_location
				item_counter = item_counter + 1
			End If
		Loop
		SR.Dispose()
	End Sub
	Private Sub Load_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Load_Button.Click
		Form1.label.Text = "PATH自動バックアップ..."
		Form1.BackUp()
		Form1.label.Text = "PATH自動バックアップ完了。PATH-BACKUP:" & DateTime.Now
		Dim SR As IO.StreamReader = New IO.StreamReader(Application.StartupPath + "\BackUp\backup_" & LogList.SelectedIndex + 1 & ".log")
		SR.ReadLine()
		Dim data As String = SR.ReadToEnd()
		' The log body after its first line is written only when path_Exists returns True for
		' PathBox.
		If Form1.path_Exists(PathBox) = True Then
			Form1.reg_w(data)
		End If
		SR.Dispose()
		Me.Close()
	End Sub
End Class
