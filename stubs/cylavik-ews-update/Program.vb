' Stands in for cylavik-ews-update.exe, the updater that 003's EWS self-update (garbeLor.UpdatesAndSplash.vb
' DownloadAndHandleEWSUpdate) writes from its resource ci_sign_ews_update beside cylavik.exe and starts
' with no arguments; the maker's updater can't be had. Once no cylavik.exe process runs, it replaces
' cylavik.exe of its own folder with the unpacked cylavik.exe.update, then starts cylavik.exe again.
Imports System.Diagnostics
Imports System.IO

Module Program
    Function Main() As Integer
        Dim program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cylavik.exe")
        Dim update As String = program & ".update"
        If Not File.Exists(update) Then Return 1
        WaitUntilEnded(program)
        File.Copy(update, program, True)
        File.Delete(update)
        Process.Start(program)
        Return 0
    End Function
End Module
