' Stands in for the mail server of cylavik.exe's log and statistics mails: start it as
' "SmtpSink.exe [port] [folder]" (default 25 and ./mails); it listens on 127.0.0.1 until the file
' folder\stop exists or the process is ended, and writes each mail as folder\mail_NNN.eml.
Imports System.IO
Imports System.Threading

Module Program
    Function Main(ByVal args As String()) As Integer
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 25)
        Dim folder As String = If(args.Length > 1, args(1), Path.Combine(Environment.CurrentDirectory, "mails"))
        Using sink As New MailSink(port, folder)
            Console.WriteLine("SMTP sink on 127.0.0.1:" & port & ", mails into " & folder)
            Do Until File.Exists(Path.Combine(folder, "stop"))
                Thread.Sleep(200)
            Loop
            File.Delete(Path.Combine(folder, "stop"))
        End Using
        Return 0
    End Function
End Module
