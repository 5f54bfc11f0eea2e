Option Strict Off
Option Explicit On
Imports Microsoft.Win32

''' <summary>
''' Reads a registry value from the 64-bit or the 32-bit view, whatever the bitness of the
''' program. Nothing when the key or value is missing.
''' </summary>
Public Class Read64bitRegistryFrom32bitApp

    Public Enum RegHive
        HKEY_CLASSES_ROOT
        HKEY_CURRENT_USER
        HKEY_LOCAL_MACHINE
        HKEY_USERS
        HKEY_CURRENT_CONFIG
    End Enum

    Public Class RegistryWOW6432

        ''' <summary>
        ''' Maps the program's hive names onto the framework's RegistryHive; HKEY_LOCAL_MACHINE and
        ''' any value not listed both fall to LocalMachine.
        ''' </summary>
        Private Shared Function ToHive(ByVal hive As RegHive) As RegistryHive
            Select Case hive
                Case RegHive.HKEY_CLASSES_ROOT : Return RegistryHive.ClassesRoot
                Case RegHive.HKEY_CURRENT_USER : Return RegistryHive.CurrentUser
                Case RegHive.HKEY_USERS : Return RegistryHive.Users
                Case RegHive.HKEY_CURRENT_CONFIG : Return RegistryHive.CurrentConfig
                Case Else : Return RegistryHive.LocalMachine
            End Select
        End Function

        ''' <summary>
        ''' Opening the base key with an explicit RegistryView lets a 32-bit process read the 64-bit
        ''' view and the other way round. The subkey is opened read-only, and both keys are disposed
        ''' by Using on each return. A missing subkey or value gives Nothing. Any other value comes
        ''' back through ToString; for example, a DWORD holding 1 returns "1".
        ''' </summary>
        Private Shared Function GetRegKey(ByVal hive As RegHive, ByVal keyName As String, ByVal valueName As String, ByVal view As RegistryView) As String
            Using baseKey As RegistryKey = RegistryKey.OpenBaseKey(ToHive(hive), view)
                Using key As RegistryKey = baseKey.OpenSubKey(keyName, False)
                    If key Is Nothing Then Return Nothing
                    Dim value As Object = key.GetValue(valueName)
                    If value Is Nothing Then Return Nothing
                    Return value.ToString()
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Reads from the 64-bit view, where a 32-bit process would otherwise be redirected to the
        ''' WOW6432Node branch.
        ''' </summary>
        Public Shared Function GetRegKey64(ByVal hive As RegHive, ByVal keyName As String, ByVal valueName As String) As String
            Return GetRegKey(hive, keyName, valueName, RegistryView.Registry64)
        End Function

        ''' <summary>
        ''' Reads from the 32-bit view, which is the branch that 32-bit programs write to on a
        ''' 64-bit system.
        ''' </summary>
        Public Shared Function GetRegKey32(ByVal hive As RegHive, ByVal keyName As String, ByVal valueName As String) As String
            Return GetRegKey(hive, keyName, valueName, RegistryView.Registry32)
        End Function
    End Class

End Class
