' Stand-in for the BASP21 mail component (a Windows COM server that can't be had here): the
' members that EMA's MainForm calls, with POP3 and MIME handed to MailKit and MimeKit.
Imports System.Collections.Generic
Imports System.IO
Imports MailKit.Net.Pop3
Imports MimeKit

Public Interface Basp21
    Function RcvMail(ByVal server As String, ByVal user As String, ByVal pass As String, ByVal command As String, ByVal folder As String) As Object
    Function ReadMail(ByVal file As String, Optional ByVal options As String = "", Optional ByVal folder As String = "") As Object
    ReadOnly Property Result As Integer
End Interface

Public Class Basp21Class
    Implements Basp21

    Private intResult As Integer

    ''' <summary>
    ''' Runs one POP3 command on "host:port": STAT, SAVE m-n into folder, or DELE m-n.
    ''' Returns the error text and sets Result below zero on failure.
    ''' </summary>
    Public Function RcvMail(ByVal server As String, ByVal user As String, ByVal pass As String, ByVal command As String, ByVal folder As String) As Object Implements Basp21.RcvMail
        Try
            Dim parts As String() = server.Split(":"c)
            Using client As New Pop3Client()
                client.Connect(parts(0), CInt(parts(1)), MailKit.Security.SecureSocketOptions.None)
                client.Authenticate(user, pass)
                Dim words As String() = command.Trim().Split(" "c)
                Dim result As Object
                Select Case words(0).ToUpper()
                    Case "STAT"
                        Dim octets As Long = 0
                        For Each size As Integer In client.GetMessageSizes()
                            octets += size
                        Next
                        result = New String() {client.Count & " " & octets}
                    Case "SAVE"
                        Dim dir As String = LocalFolder(folder)
                        Directory.CreateDirectory(dir)
                        Dim files As New List(Of String)
                        For i As Integer = RangeFirst(words(1)) To RangeLast(words(1))
                            Dim path As String = dir & "/" & client.GetMessageUid(i - 1) & ".eml"
                            client.GetMessage(i - 1).WriteTo(path)
                            files.Add(path)
                        Next
                        result = files.ToArray()
                    Case "DELE"
                        For i As Integer = RangeFirst(words(1)) To RangeLast(words(1))
                            client.DeleteMessage(i - 1)
                        Next
                        result = New String() {}
                    Case Else
                        Throw New ArgumentException("unknown command: " & command)
                End Select
                client.Disconnect(True)
                intResult = 0
                Return result
            End Using
        Catch ex As Exception
            intResult = -1
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Reads a saved mail as lines "Subject: ", "Date: ", "From: ", "To: ", "Body: " and one
    ''' "File: " line for each attachment, which is saved into folder under its own name.
    ''' </summary>
    Public Function ReadMail(ByVal file As String, Optional ByVal options As String = "", Optional ByVal folder As String = "") As Object Implements Basp21.ReadMail
        Dim message As MimeMessage = MimeMessage.Load(LocalFolder(file))
        Dim lines As New List(Of String)
        lines.Add("Subject: " & message.Subject)
        lines.Add("Date: " & message.Date.LocalDateTime.ToString("yyyy/MM/dd HH:mm:ss"))
        lines.Add("From: " & message.From.ToString())
        lines.Add("To: " & message.To.ToString())
        lines.Add("Body: " & message.TextBody)
        Dim dir As String = LocalFolder(folder)
        For Each part As MimePart In message.Attachments
            Directory.CreateDirectory(dir)
            Dim path As String = dir & "/" & System.IO.Path.GetFileName(part.FileName)
            Using stream As FileStream = System.IO.File.Create(path)
                part.Content.DecodeTo(stream)
            End Using
            lines.Add("File: " & path)
        Next
        intResult = 0
        Return lines.ToArray()
    End Function

    Public ReadOnly Property Result As Integer Implements Basp21.Result
        Get
            Return intResult
        End Get
    End Property

    ''' <summary>
    ''' A Windows drive path ("C:\EMA\readmail\user") is taken as the same path under the working
    ''' folder ("EMA/readmail/user"); other paths stay as they are.
    ''' </summary>
    Private Shared Function LocalFolder(ByVal folder As String) As String
        If folder.Length >= 3 AndAlso folder(1) = ":"c AndAlso (folder(2) = "\"c OrElse folder(2) = "/"c) Then
            Return folder.Substring(3).Replace("\"c, "/"c)
        End If
        Return folder
    End Function

    Private Shared Function RangeFirst(ByVal range As String) As Integer
        Return CInt(range.Split("-"c)(0))
    End Function

    Private Shared Function RangeLast(ByVal range As String) As Integer
        Dim bounds As String() = range.Split("-"c)
        Return CInt(bounds(bounds.Length - 1))
    End Function
End Class
