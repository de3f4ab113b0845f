Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports Microsoft.Win32
Imports Xunit

' Each job as its button runs it, on the default instance My.Forms.Form1 that the program starts.
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Same key the program's MachineEnvironment module uses, so what a test seeds or reads here is
    ''' exactly what the program sees.
    ''' </summary>
    Const EnvironmentKey As String = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
    ''' <summary>
    ''' The program keeps its backup_N.log files in this folder beside the running executable; Start
    ''' and Dispose both clear it so file counts start from zero.
    ''' </summary>
    Shared ReadOnly BackUpFolder As String = Path.Combine(Application.StartupPath, "BackUp")

    ''' <summary>
    ''' Runs once, before any member of this class touches the registry, so the redirect is set
    ''' before the first key is opened; the program runs in this same process and shares it.
    ''' </summary>
    Shared Sub New()
        ' Keep the machine's own registry out of it.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "PathEdit.Tests"))
    End Sub

    ' The machine PATH where Windows keeps it; Nothing is unset.
    Private Shared Property MachinePath As String
        Get
            ' CreateSubKey makes the key on a fresh temporary registry, so this read does not
            ' fail; GetValue gives Nothing while PATH is unset.
            Return Registry.LocalMachine.CreateSubKey(EnvironmentKey).GetValue("PATH")
        End Get
        Set(value As String)
            Using key = Registry.LocalMachine.CreateSubKey(EnvironmentKey)
                ' The False argument lets an already missing PATH be deleted again without an
                ' exception.
                If value Is Nothing Then key.DeleteValue("PATH", False) Else key.SetValue("PATH", value)
            End Using
        End Set
    End Property

    ' Seeds the machine PATH and opens a new main window on an empty BackUp folder.
    Private Shared Function Start(path As String) As Form1
        ' Seeded before the window exists, so the list it builds on opening comes from this value.
        MachinePath = path
        If Directory.Exists(BackUpFolder) Then Directory.Delete(BackUpFolder, True)
        ' Assigning Nothing to a My.Forms default instance disposes the old window, so the next
        ' read builds a new Form1.
        PathEdit.My.MyProject.Forms.Form1 = Nothing
        PathEdit.My.MyProject.Forms.Form1.Show()
        ' Reading the default instance again returns the window just shown, not a new one.
        Return PathEdit.My.MyProject.Forms.Form1
    End Function

    Private Shared Function Entries(list As ListBox) As String()
        ' An array lets xUnit compare the items element by element against an expected array.
        Return list.Items.Cast(Of String)().ToArray()
    End Function

    Private Shared Function Press(result As DialogResult) As Action(Of Form)
        ' Setting DialogResult on a modal window ends its ShowDialog with that result.
        Return Sub(box) box.DialogResult = result
    End Function

    ' Runs action and takes each modal window that it opens through the next step; a window past
    ' the steps is answered No. Returns the windows in the order they opened.
    Private Shared Function Answering(action As Action, ParamArray steps As Action(Of Form)()) As List(Of Form)
        ' Holds each modal window once, in the order first seen; its count also picks the step for
        ' the newest window.
        Dim seen As New List(Of Form)
        ' A Forms timer ticks on the UI thread, inside the modal loop that action enters, so it
        ' can find a dialog while ShowDialog blocks action.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' ToArray takes a snapshot of the open windows before seen is
                                   ' changed inside the loop.
                                   For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not seen.Contains(f)).ToArray()
                                       seen.Add(box)
                                       ' With two steps, the first window gets steps(0) and the
                                       ' second steps(1); a third is answered No.
                                       Dim answer = If(seen.Count <= steps.Length, steps(seen.Count - 1), Press(DialogResult.No))
                                       ' The answer is queued on the window's thread and runs
                                       ' after this tick returns.
                                       box.BeginInvoke(Sub() answer(box))
                                   Next
                               End Sub
        ' Started before action, because action does not return until its dialogs close.
        timer.Start()
        Try
            action()
        Finally
            ' Disposing the timer stops it even when action throws, so no later tick answers a
            ' dialog of another test.
            timer.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>
    ''' xUnit builds and disposes a new instance for each test, so backups are removed after every
    ''' test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(BackUpFolder) Then Directory.Delete(BackUpFolder, True)
    End Sub

    <Fact>
    Public Sub StartListsTheMachinePathOneEntryALine()
        MachinePath = "/usr/bin;/nonexistent/dir;/tmp"
        ' Dropped so that the entry point builds a new window.
        PathEdit.My.MyProject.Forms.Form1 = Nothing
        Dim listed As String() = Nothing
        ' The entry point blocks in the program's message loop; this tick reads the list and
        ' closes the window so Invoke can return.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Stopped first so the handler runs only once.
                                   timer.Stop()
                                   listed = Entries(PathEdit.My.MyProject.Forms.Form1.PathList)
                                   PathEdit.My.MyProject.Forms.Form1.Close()
                               End Sub
        timer.Start()
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        ' Semicolons split the stored value one entry a line; a folder that does not exist is
        ' still listed.
        Assert.Equal({"/usr/bin", "/nonexistent/dir", "/tmp"}, listed)

        ' An unset PATH lists only the placeholder entry.
        Assert.Equal({"新しい項目..."}, Entries(Start(Nothing).PathList))
    End Sub

    <Fact>
    Public Sub SelectingAnEntryShowsIt()
        Dim main = Start("/usr/bin;/tmp")
        main.PathList.SelectedIndex = 1
        Assert.Equal("/tmp", main.TextArea.Text)
    End Sub

    <Fact>
    Public Sub AddTakesTheTextOnlyWhenNothingIsSelected()
        Dim main = Start("/usr/bin")
        main.TextArea.Text = "/var"
        main.add_button.PerformClick()
        Assert.Equal({"/usr/bin", "/var"}, Entries(main.PathList))
        Assert.Equal(1, main.PathList.SelectedIndex)
        ' The new entry is now selected, so this click appends the placeholder instead of the
        ' text.
        main.add_button.PerformClick()
        Assert.Equal({"/usr/bin", "/var", "新しい項目..."}, Entries(main.PathList))
        Assert.Equal(2, main.PathList.SelectedIndex)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedEntryOnlyOnYes()
        ' The duplicate checks that deletion goes by index, not by value.
        Dim main = Start("/usr/bin;/tmp;/usr/bin")
        main.PathList.SelectedIndex = 2
        Answering(AddressOf main.del_button.PerformClick, Press(DialogResult.No))
        Assert.Equal({"/usr/bin", "/tmp", "/usr/bin"}, Entries(main.PathList))
        ' The selected copy goes, not an earlier equal one.
        Answering(AddressOf main.del_button.PerformClick, Press(DialogResult.Yes))
        Assert.Equal({"/usr/bin", "/tmp"}, Entries(main.PathList))
    End Sub

    <Fact>
    Public Sub OverwriteReplacesTheSelectedEntryOrAddsTheText()
        Dim main = Start("/usr/bin;/tmp")
        main.PathList.SelectedIndex = 1
        main.TextArea.Text = "/opt"
        ' With index 1 selected, "/tmp" is replaced in place by "/opt".
        main.resave_button.PerformClick()
        Assert.Equal({"/usr/bin", "/opt"}, Entries(main.PathList))
        main.PathList.SelectedIndex = -1
        main.TextArea.Text = "/var"
        ' With nothing selected, the text is appended and selected, as at index 2.
        main.resave_button.PerformClick()
        Assert.Equal({"/usr/bin", "/opt", "/var"}, Entries(main.PathList))
        Assert.Equal(2, main.PathList.SelectedIndex)
    End Sub

    <Fact>
    Public Sub BrowseFilePutsTheChosenFileInTheTextBoxUnlessCancelled()
        Dim main = Start("/usr/bin")
        ' The test assembly's own file is a path known to exist.
        Dim chosen = GetType(JobTests).Assembly.Location
        ' The dialog opens on the chosen file, as after a click on it.
        main.OpenFileDialog1.FileName = chosen
        ' The step clicks the dialog's own Open button, so the preset FileName is accepted as a
        ' user choice.
        Answering(AddressOf main.Fileview_button.PerformClick, Sub(box) box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick())
        Assert.Equal(chosen, main.TextArea.Text)
        main.TextArea.Text = "/tmp"
        Answering(AddressOf main.Fileview_button.PerformClick, Press(DialogResult.Cancel))
        Assert.Equal("/tmp", main.TextArea.Text)
    End Sub

    <Fact>
    Public Sub BrowseFolderPutsTheChosenFolderInTheTextBox()
        Dim main = Start("/usr/bin")
        Answering(AddressOf main.dirview_button.PerformClick,
                  Sub(box)
                      ' Set inside the step, before OK closes the dialog, so the form reads "/var"
                      ' once ShowDialog returns.
                      main.FolderBrowserDialog1.SelectedPath = "/var"
                      box.DialogResult = DialogResult.OK
                  End Sub)
        Assert.Equal("/var", main.TextArea.Text)
    End Sub

    <Fact>
    Public Sub WriteBacksUpAsksForMissingPathsConfirmsAndStores()
        Dim main = Start("/usr/bin")
        main.TextArea.Text = "/nonexistent/dir"
        main.add_button.PerformClick()
        ' Turns each answer into a Press step and returns how many dialogs appeared.
        Dim write = Function(answers As DialogResult()) Answering(AddressOf main.write_button.PerformClick, answers.Select(AddressOf Press).ToArray()).Count
        ' No to the missing path stops before the confirmation; a No keeps the unsaved entry.
        Assert.Equal(1, write({DialogResult.No}))
        Assert.Equal({"/usr/bin", "/nonexistent/dir"}, Entries(main.PathList))
        ' Yes to the missing-path question and then No to the confirmation: two dialogs, nothing
        ' stored.
        Assert.Equal(2, write({DialogResult.Yes, DialogResult.No}))
        Assert.Equal("/usr/bin", MachinePath)
        Assert.Equal({"/usr/bin", "/nonexistent/dir"}, Entries(main.PathList))
        ' A write declined at the confirmation has still left two backup files.
        Assert.Equal(2, Directory.GetFiles(BackUpFolder).Length)
        ' A confirmed write backs up once more before it stores.
        Assert.Equal(2, write({DialogResult.Yes, DialogResult.Yes}))
        Assert.Equal("/usr/bin;/nonexistent/dir", MachinePath)
        Assert.Equal(4, Directory.GetFiles(BackUpFolder).Length)
        Assert.Equal({"/usr/bin", "/nonexistent/dir"}, Entries(main.PathList))
    End Sub

    <Fact>
    Public Sub WriteTakesFilesAndFoldersAfterExpandingVariablesAsPresent()
        Environment.SetEnvironmentVariable("PATHEDIT_TEST", "/bin")
        Dim main = Start("/usr/bin")
        ' Items are placed directly, bypassing the add button, so the raw %…% forms are what gets
        ' written.
        main.PathList.Items.Clear()
        main.PathList.Items.AddRange({"%PATHEDIT_TEST%", "%PATHEDIT_TEST%/sh"})
        ' Only the confirmation is asked.
        Assert.Single(Answering(AddressOf main.write_button.PerformClick, Press(DialogResult.Yes)))
        ' Stored as written, without expansion.
        Assert.Equal("%PATHEDIT_TEST%;%PATHEDIT_TEST%/sh", MachinePath)
    End Sub

    <Fact>
    Public Sub BackupSavesTheStoredPathNotTheEditedList()
        Dim main = Start("/usr/bin;/tmp")
        main.TextArea.Text = "/var"
        main.add_button.PerformClick()
        main.Backup_button.PerformClick()
        main.Backup_button.PerformClick()
        ' A second backup press writes backup_2.log.
        Dim lines = File.ReadAllLines(Path.Combine(BackUpFolder, "backup_2.log"))
        Assert.Equal(2, Directory.GetFiles(BackUpFolder).Length)
        ' The first line is "PATH-BACKUP:" followed by a time that Date.Parse reads; it must be
        ' within a minute of now.
        Assert.InRange(Date.Now - Date.Parse(lines(0).Substring("PATH-BACKUP:".Length)), TimeSpan.Zero, TimeSpan.FromMinutes(1))
        Assert.Equal({"/usr/bin;/tmp"}, lines.Skip(1))
        ' A deleted older backup frees its number; no other backup is written over.
        File.Delete(Path.Combine(BackUpFolder, "backup_1.log"))
        MachinePath = "/var"
        main.Backup_button.PerformClick()
        ' The new backup took the freed number 1; backup_2.log is unchanged.
        Assert.Equal(lines, File.ReadAllLines(Path.Combine(BackUpFolder, "backup_2.log")))
        Assert.Equal("/var", File.ReadAllLines(Path.Combine(BackUpFolder, "backup_1.log"))(1))
    End Sub

    <Fact>
    Public Sub LoadBackupInformsWhenThereIsNone()
        Dim main = Start("/usr/bin")
        Dim boxes = Answering(AddressOf main.loadBu_button.PerformClick, Press(DialogResult.OK))
        Assert.Single(boxes)
        ' One plain message box and no Form2 window.
        Assert.IsNotType(Of Form2)(boxes(0))
    End Sub

    <Fact>
    Public Sub LoadBackupListsTheBackupsAndRestoresTheChosenOne()
        Dim main = Start("/usr/bin;/tmp")
        main.Backup_button.PerformClick()
        MachinePath = "/var"
        main.Backup_button.PerformClick()
        main.reload_button.PerformClick()
        ' Filled from inside the dialog step, while the dialog blocks loadBu_button's click.
        Dim logs As String() = Nothing, selected = -1, shown As String() = Nothing, restore As Form2 = Nothing, held As New List(Of String)
        Answering(AddressOf main.loadBu_button.PerformClick,
                  Sub(box)
                      restore = box
                      ' The opened dialog holds none of the logs that it read.
                      For Each log In Directory.GetFiles(BackUpFolder)
                          Try
                              ' An exclusive open throws IOException while any handle still holds
                              ' the file.
                              File.Open(log, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
                          Catch ex As IOException
                              held.Add(log)
                          End Try
                      Next
                      logs = Entries(restore.LogList)
                      selected = restore.LogList.SelectedIndex
                      ' Index 0 is backup_1, which holds "/usr/bin;/tmp"; the second step answers
                      ' Yes to Load_Button's confirmation.
                      restore.LogList.SelectedIndex = 0
                      shown = Entries(restore.PathBox)
                      restore.Load_Button.PerformClick()
                  End Sub, Press(DialogResult.Yes))
        ' Only the first two files in name order are compared, because by now the restore has
        ' added two more backups.
        Assert.Equal(Directory.GetFiles(BackUpFolder).OrderBy(Function(f) f).Take(2).Select(Function(f) File.ReadLines(f).First()), logs.Select(Function(d) "PATH-BACKUP:" & d))
        Assert.Equal(1, selected)
        Assert.Equal({"/usr/bin", "/tmp"}, shown)
        Assert.Equal("/usr/bin;/tmp", MachinePath)
        ' After a restore Form2 is hidden.
        Assert.False(restore.Visible)
        Assert.Equal({"/usr/bin", "/tmp"}, Entries(main.PathList))
        Assert.Equal(4, Directory.GetFiles(BackUpFolder).Length)
        Assert.Empty(held)
        ' A restore answered No keeps the unsaved edits.
        main.TextArea.Text = "/opt"
        main.add_button.PerformClick()
        ' Clicks Load_Button on Form2 and answers No to its confirmation.
        Answering(AddressOf main.loadBu_button.PerformClick, Sub(box) CType(box, Form2).Load_Button.PerformClick(), Press(DialogResult.No))
        Assert.Equal({"/usr/bin", "/tmp", "/opt"}, Entries(main.PathList))
    End Sub

    <Fact>
    Public Sub ReloadDropsUnsavedEdits()
        Dim main = Start("/usr/bin")
        main.TextArea.Text = "/var"
        main.add_button.PerformClick()
        ' The store changes behind the window, and reload must show it.
        MachinePath = "/tmp"
        main.reload_button.PerformClick()
        Assert.Equal({"/tmp"}, Entries(main.PathList))
    End Sub

    <Fact>
    Public Sub HelpShowsAnErrorWhenReadMeIsMissing()
        ' No ReadMe.txt stands beside the test host.
        Dim main = Start("/usr/bin")
        ' OnHelpButtonClicked is protected, so reflection raises HelpButtonClicked as the title
        ' bar's help button would.
        Dim raise = GetType(Form).GetMethod("OnHelpButtonClicked", BindingFlags.NonPublic Or BindingFlags.Instance)
        Assert.Single(Answering(Sub() raise.Invoke(main, {New CancelEventArgs()}), Press(DialogResult.OK)))
    End Sub

    <Fact>
    Public Sub SystemPropertiesLinkRunsSysdmCpl()
        Dim bin = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "PathEdit.Tests.bin")).FullName
        Dim ran = Path.Combine(bin, "ran")
        File.Delete(ran)
        ' A shell script named sysdm.cpl stands in for the control panel item and leaves the ran
        ' marker when it runs.
        File.WriteAllText(Path.Combine(bin, "sysdm.cpl"), "#!/bin/sh" & vbLf & "touch '" & ran & "'" & vbLf)
        Process.Start("chmod", "+x '" & Path.Combine(bin, "sysdm.cpl") & "'").WaitForExit()
        ' Prepended to this process's PATH so the program finds the script first.
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim main = Start("/usr/bin")
        Dim click = GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' OnLinkClicked is protected; reflection raises LinkClicked for the first link.
        click.Invoke(main.OpenControl_label, {New LinkLabelLinkClickedEventArgs(main.OpenControl_label.Links(0))})
        Dim waited = Stopwatch.StartNew()
        ' The started process runs on its own, so the test polls for the marker for up to ten
        ' seconds.
        Do Until File.Exists(ran) OrElse waited.Elapsed.TotalSeconds > 10
            Threading.Thread.Sleep(100)
        Loop
        Assert.True(File.Exists(ran))
    End Sub

    <Fact>
    Public Sub ExitClosesOnlyOnYes()
        Dim main = Start("/usr/bin")
        ' No keeps the window open.
        Answering(AddressOf main.exit_button.PerformClick, Press(DialogResult.No))
        Assert.True(main.Visible)
        Answering(AddressOf main.exit_button.PerformClick, Press(DialogResult.Yes))
        Assert.True(main.IsDisposed)
    End Sub
End Class
