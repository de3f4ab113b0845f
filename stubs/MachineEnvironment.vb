' Stand-in for Windows' machine-wide environment, which Mono neither reads nor writes.
' Like Windows, it keeps the variables under HKLM\SYSTEM\CurrentControlSet\Control\Session Manager\Environment;
' Mono keeps that registry in files (MONO_REGISTRY_PATH points it at another folder).
' Compiled into the program only off Windows, where Form1's calls bind here before System.Environment.
' PathEdit calls both only with EnvironmentVariableTarget.Machine.
Imports Microsoft.Win32

Module MachineEnvironment
    Const EnvironmentKey As String = "SYSTEM\CurrentControlSet\Control\Session Manager\Environment"

    Public Function GetEnvironmentVariable(ByVal variable As String, ByVal target As EnvironmentVariableTarget) As String
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(EnvironmentKey)
            If key Is Nothing Then Return Nothing
            Return key.GetValue(variable)
        End Using
    End Function

    Public Sub SetEnvironmentVariable(ByVal variable As String, ByVal value As String, ByVal target As EnvironmentVariableTarget)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(EnvironmentKey)
            key.SetValue(variable, value)
        End Using
    End Sub
End Module
