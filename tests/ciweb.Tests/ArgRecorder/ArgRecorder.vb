' Test-only stand-in for the programs ci-web starts (the signature program cylavik.exe) and for the
' newer ci-web.exe that autoupdate.exe starts: it appends one line to started.txt beside itself,
' holding its working folder and its arguments, separated by tabs.
Imports System
Imports System.IO

Module ArgRecorder

    Sub Main(args As String())
        Dim own As String = Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
        Dim fields As New System.Collections.Generic.List(Of String)
        fields.Add(Directory.GetCurrentDirectory())
        fields.AddRange(args)
        File.AppendAllText(Path.Combine(own, "started.txt"), String.Join(vbTab, fields) & Environment.NewLine)
    End Sub

End Module
