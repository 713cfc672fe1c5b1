Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' A tiny SMTP server on this machine for the email job: it accepts every message and keeps its
''' data.
''' </summary>
Public Class SmtpSink
    Implements IDisposable

    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)
    Public ReadOnly Messages As New List(Of String)

    Public Sub New()
        Listener.Start()
        Dim t As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Private Sub Serve()
        Try
            Do
                Using Client As TcpClient = Listener.AcceptTcpClient(), Stream As NetworkStream = Client.GetStream()
                    Dim Reader As New StreamReader(Stream)
                    Dim Writer As New StreamWriter(Stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                    Writer.WriteLine("220 localhost")
                    Do
                        Dim Line As String = Reader.ReadLine()
                        If Line Is Nothing Then Exit Do
                        Dim Verb As String = Line.Split(" "c)(0).ToUpperInvariant()
                        If Verb = "DATA" Then
                            Writer.WriteLine("354 go ahead")
                            Dim Data As New Text.StringBuilder
                            Do
                                Line = Reader.ReadLine()
                                If Line Is Nothing OrElse Line = "." Then Exit Do
                                Data.AppendLine(Line)
                            Loop
                            SyncLock Messages
                                Messages.Add(Data.ToString())
                            End SyncLock
                            Writer.WriteLine("250 queued")
                        ElseIf Verb = "QUIT" Then
                            Writer.WriteLine("221 bye")
                            Exit Do
                        Else
                            Writer.WriteLine("250 ok")
                        End If
                    Loop
                End Using
            Loop
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub
End Class
