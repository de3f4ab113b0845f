Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' Each job as its button runs it, on the default instance My.Forms.Form1 that the program starts.
Public Class JobTests
    Implements IDisposable

    Const EnvironmentKey As String = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"
    Shared ReadOnly BackUpFolder As String = Path.Combine(Application.StartupPath, "BackUp")

    Shared Sub New()
        ' Keep the machine's own registry out of it.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "PathEdit.Tests"))
    End Sub

    ' The machine PATH where Windows keeps it; Nothing is unset.
    Private Shared Property MachinePath As String
        Get
            Return Registry.LocalMachine.CreateSubKey(EnvironmentKey).GetValue("PATH")
        End Get
        Set(value As String)
            Using key = Registry.LocalMachine.CreateSubKey(EnvironmentKey)
                If value Is Nothing Then key.DeleteValue("PATH", False) Else key.SetValue("PATH", value)
            End Using
        End Set
    End Property

    ' Seeds the machine PATH and opens a new main window on an empty BackUp folder.
    Private Shared Function Start(path As String) As Form1
        MachinePath = path
        If Directory.Exists(BackUpFolder) Then Directory.Delete(BackUpFolder, True)
        PathEdit.My.MyProject.Forms.Form1 = Nothing
        PathEdit.My.MyProject.Forms.Form1.Show()
        Return PathEdit.My.MyProject.Forms.Form1
    End Function

    Private Shared Function Entries(list As ListBox) As String()
        Return list.Items.Cast(Of String)().ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(BackUpFolder) Then Directory.Delete(BackUpFolder, True)
    End Sub

    <Fact>
    Public Sub StartListsTheMachinePathOneEntryALine()
        MachinePath = "/usr/bin;/nonexistent/dir;/tmp"
        PathEdit.My.MyProject.Forms.Form1 = Nothing
        Dim listed As String() = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   listed = Entries(PathEdit.My.MyProject.Forms.Form1.PathList)
                                   PathEdit.My.MyProject.Forms.Form1.Close()
                               End Sub
        timer.Start()
        GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
        Assert.Equal({"/usr/bin", "/nonexistent/dir", "/tmp"}, listed)

        Assert.Equal({"新しい項目..."}, Entries(Start(Nothing).PathList))
    End Sub
End Class
