' Stands in for the mail server (SMTP host) that cylavik.exe sends its log and statistics mails to
' (INI_3_DefmyMailServers): a local SMTP sink on 127.0.0.1 on the served netDumbster, which keeps
' every mail it gets as a .eml file in a folder, named in the order the mails came.
Imports System.IO
Imports System.Net
Imports netDumbster.smtp

Public Class MailSink
    Implements IDisposable

    Private ReadOnly server As SimpleSmtpServer
    Private ReadOnly folder As String
    Private count As Integer

    ''' <summary>
    ''' Listens on 127.0.0.1:port and writes each mail received to folder\mail_NNN.eml.
    ''' </summary>
    Public Sub New(ByVal port As Integer, ByVal folder As String)
        Me.folder = folder
        Directory.CreateDirectory(folder)
        server = Configuration.Configure().WithAddress(IPAddress.Loopback).WithPort(port).Build()
        AddHandler server.MessageReceived, AddressOf OnMessage
    End Sub

    Private Sub OnMessage(ByVal sender As Object, ByVal e As MessageReceivedArgs)
        SyncLock Me
            count += 1
            File.WriteAllText(Path.Combine(folder, "mail_" & count.ToString("000") & ".eml"), e.Message.Data)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The mails received so far, in their order.
    ''' </summary>
    Public ReadOnly Property Mails As SmtpMessage()
        Get
            Return server.ReceivedEmail
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Stop()
    End Sub
End Class
