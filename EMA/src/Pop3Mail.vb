Imports System.IO
Imports System.Net.Sockets
Imports System.Text
Imports System.Web

''' <summary>
''' Talks POP3 over raw TCP. It connects, sends USER and PASS, reads the message count with STAT,
''' then fetches each message with RETR. Messages whose decoded Subject fails the title check are
''' skipped. Kept messages may be marked with DELE, and the session ends with QUIT.
''' </summary>
Public Class Pop3Mail
    Public Shared Function Receive(ByVal hostName As String, ByVal portNumber As Integer, _
    ByVal userId As String, ByVal passWord As String, _
    ByVal deleteMails As Boolean) As String()

        Dim result As String()
        result = Nothing

        Dim retMsg As String = ""
        Dim stream As NetworkStream = Nothing

        'Connect to the POP server
        Dim s As New TcpClient
        ' A Read or Write that waits more than 10 seconds throws IOException, which ends Receive.
        s.ReceiveTimeout = 10000
        s.SendTimeout = 10000
        Try

            s.Connect(hostName, portNumber)
            stream = s.GetStream()

            'Check server response
            retMsg = ReceiveData(stream)

            'USER
            SendData(stream, "USER " + userId + ControlChars.CrLf)
            ' ReceiveData throws on a "-ERR" reply, so a rejected user or password aborts before
            ' STAT.
            retMsg = ReceiveData(stream)

            'PASS
            SendData(stream, "PASS " + passWord + ControlChars.CrLf)
            ' Any exception before QUIT means the server never applies the DELE marks, since POP3
            ' deletes messages only at QUIT.
            retMsg = ReceiveData(stream)

            'STAT get number of mails.
            SendData(stream, "STAT" + ControlChars.CrLf)
            retMsg = ReceiveData(stream)

            '件数
            Dim num As Integer = Integer.Parse(retMsg.Split(New Char() {" "c})(1))

            ' A STAT reply such as "+OK 3 1200" gives token 1, which is 3, so three slots are
            ' made, one per message number; a count of 0 makes an empty array.
            result = New String(num - 1) {}
            Dim recvArea As New ArrayList()
            Dim strSbj As String = String.Empty
            Dim HeaderTag() As String

            'RETR
            For i As Integer = 1 To num
                SendData(stream, "RETR " + i.ToString() + ControlChars.CrLf)
                ' The multiline read returns the whole reply: the "+OK" status line, the headers,
                ' a blank line, the body and the closing "." line.
                retMsg = ReceiveData(stream, True)
                recvArea.Clear()
                strSbj = String.Empty

                Dim strMailData As ArrayList = New ArrayList(Split(retMsg, ControlChars.CrLf))
                Dim j As Integer
                ' Header lines run up to the first empty line. A folded header keeps its
                ' continuation lines as separate entries, so only the first line of a folded
                ' Subject is seen.
                For j = 0 To strMailData.Count - 1
                    If strMailData(j) = String.Empty Then
                        Exit For
                    End If
                    recvArea.Add(strMailData(j))
                Next
                Dim k As Integer
                For k = 0 To recvArea.Count - 1
                    ' Splits at the first colon only, so colons inside the value survive; if
                    ' several Subject lines appear, the last one wins.
                    HeaderTag = recvArea(k).Split(New Char() {":"c}, 2)
                    Select Case HeaderTag(0).ToUpper
                        Case "SUBJECT"
                            Dim objMail As New Pop3Mail
                            strSbj = objMail.fHeaderDataConv(HeaderTag(1).Trim)
                    End Select

                Next
                Try
                    '空行のメール対策
                    If strSbj.Trim = String.Empty Then
                        Continue For
                    End If

                    ' The title setting must appear starting at character 12 of the decoded
                    ' subject; a subject too short for that throws ArgumentOutOfRangeException,
                    ' which is caught below and skips the message.
                    If strSbj.Substring(12, My.Settings.title.Length) <> My.Settings.title Then
                        '対象外のメールは処理対象外
                        Continue For
                    End If

                Catch ex As ArgumentOutOfRangeException
                    ' A skipped message leaves its slot Nothing and is never deleted.
                    Continue For

                End Try

                '' Store received data to array
                result(i - 1) = retMsg.Substring(retMsg.IndexOf(ControlChars.CrLf) + 2)
                If deleteMails Then
                    ' DELE only marks the message; the server removes it at QUIT.
                    SendData(stream, "DELE " + i.ToString() + ControlChars.CrLf)
                    retMsg = ReceiveData(stream)
                End If
            Next
            ' Removes the skipped slots and keeps message order, so the caller gets only matching
            ' messages.
            result = Array.FindAll(result, Function(m) m IsNot Nothing)

            'QUIT
            SendData(stream, "QUIT" + ControlChars.CrLf)
            retMsg = ReceiveData(stream)

        Catch ex As Exception
            '' INVALID OPERATION
            Throw

        Finally

            ' Runs on success and on failure, so the socket is always released.
            If stream IsNot Nothing Then
                stream.Close()
            End If
            s.Close()

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Reads chunks into a growing buffer and decodes the whole buffer each time, so a multibyte
    ''' character split across chunks still decodes correctly.
    ''' </summary>
    Private Shared Function ReceiveData(ByVal stream As NetworkStream, ByVal multiLines As Boolean, ByVal bufferSize As Integer, ByVal enc As Encoding) As String

        Dim buf As Byte() = New Byte(bufferSize - 1) {}
        Dim size As Integer
        Dim result As String = ""
        Dim ms As New MemoryStream()

        While True

            ' A read of 0 bytes means the server closed the connection.
            size = stream.Read(buf, 0, buf.Length)
            If size = 0 Then
                Throw New IOException("Connection closed by the server")
            End If
            ms.Write(buf, 0, size)
            result = enc.GetString(ms.ToArray())
            ' Keeps reading while more bytes are waiting. Once none are, a single-line reply ends
            ' at CRLF, and a multiline reply ends at CRLF "." CRLF.
            If Not stream.DataAvailable Then
                If multiLines = False OrElse result.StartsWith("-ERR") Then

                    If Not result.EndsWith(ControlChars.CrLf) Then
                        Continue While
                    End If
                End If
                If (Not multiLines) OrElse result.EndsWith(ControlChars.CrLf + "." + ControlChars.CrLf) Then
                    Exit While
                End If
            End If
        End While

        ms.Close()

        ' Any "-ERR" reply becomes an ApplicationException for the caller.
        If result.StartsWith("-ERR") Then
            Throw New ApplicationException("Received Error")
        End If

        Console.Write("S: " + result)

        Return result

    End Function

    Private Shared Function ReceiveData(ByVal stream As NetworkStream, ByVal multiLines As Boolean, ByVal bufferSize As Integer) As String
        ' Server replies are decoded with code page 50220 unless a caller passes another encoding.
        Return ReceiveData(stream, multiLines, bufferSize, Encoding.GetEncoding(50220))
    End Function

    Private Shared Function ReceiveData(ByVal stream As NetworkStream, ByVal multiLines As Boolean) As String
        ' 256 is only the chunk size; the reply can be of any length.
        Return ReceiveData(stream, multiLines, 256)
    End Function

    Private Shared Function ReceiveData(ByVal stream As NetworkStream) As String
        Return ReceiveData(stream, False)
    End Function

    Private Shared Sub SendData(ByVal stream As NetworkStream, ByVal msg As String, ByVal enc As Encoding)

        Dim msgdata As Byte() = enc.GetBytes(msg)
        stream.Write(msgdata, 0, msgdata.Length)
        ' Only the console echo hides the password; the real bytes go out unchanged.
        If msg.StartsWith("PASS ") Then
            Console.Write("C: PASS ********" + ControlChars.CrLf)
        Else
            Console.Write("C: " + msg)
        End If

    End Sub

    Private Shared Sub SendData(ByVal stream As NetworkStream, ByVal msg As String)
        ' Commands are sent as ASCII, so any non-ASCII character in the user name or password is
        ' sent as "?".
        SendData(stream, msg, Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' MIMEエンコードされたヘッダーのデコード処理
    ''' </summary>
    ''' <param name="strTerget">変換する文字列</param>
    ''' <returns></returns>
    Public Function fHeaderDataConv(ByVal strTerget As String) As String
        '"code ? encoding ? subject"へ変換
        Const TOKEN1 As String = "=?"
        Const TOKEN2 As String = "?="
        Dim strData As String
        Dim lstParts As ArrayList

        Try

            lstParts = New ArrayList
            ' Angle brackets are removed from the whole value before decoding starts.
            strTerget = strTerget.Replace("<", "").Replace(">", "") '<>を廃除する

            Dim p As Integer = strTerget.IndexOf(TOKEN1)
            ' Text with no "=?" is returned as it is; this also ends the recursion.
            If p < 0 Then
                Return strTerget
            End If

            lstParts.Add(strTerget.Substring(0, p))

            strTerget = strTerget.Substring(p + 2)

            'the end marker is looked for after "charset?encoding?"
            p = strTerget.IndexOf(TOKEN2, strTerget.IndexOf("?", strTerget.IndexOf("?") + 1) + 1)
            lstParts.Add(strTerget.Substring(0, p))

            lstParts.Add(fHeaderDataConv(strTerget.Substring(p + 2)))

            'エンコーディングがBならBase64デコード
            Dim SubDatas As String() = lstParts(1).Split("?")

            Dim bodyBytes() As Byte
            Select Case SubDatas(1)
                Case "B"
                    ' The text starts after the charset, the encoding letter and the two "?"
                    ' separators.
                    bodyBytes = Convert.FromBase64String(lstParts(1).Substring(SubDatas(0).Length + SubDatas(1).Length + 2))

                Case "Q"
                    bodyBytes = fQuotedPrintable(lstParts(1).Substring(SubDatas(0).Length + SubDatas(1).Length + 2).Replace("_", " "))
                Case Else
                    ' Other encodings take the text's UTF-16 bytes, which are then decoded with
                    ' the declared charset.
                    bodyBytes = Encoding.Unicode.GetBytes(lstParts(1).Substring(SubDatas(0).Length + SubDatas(1).Length + 2))
            End Select

            ' An unknown charset name makes GetEncoding throw ArgumentException, which propagates
            ' to the caller.
            lstParts(1) = Encoding.GetEncoding(SubDatas(0)).GetString(bodyBytes)

            ' Every space is removed, including spaces made from Q-encoding "_" and those in plain
            ' text around the word, so "Re: a b" becomes "Re:ab".
            strData = Replace(CStr(lstParts(0)) & CStr(lstParts(1)) & CStr(lstParts(2)), " ", "")

            Return strData

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' "Quoted-Printable"型のデータ処理
    ''' </summary>
    ''' <param name="strTerget">変換する文字列</param>
    ''' <returns></returns>
    Public Function fQuotedPrintable(ByVal strTerget As String) As Byte()

        ' Rewrites quoted-printable as URL encoding and lets UrlDecodeToBytes produce the bytes:
        ' "=41" becomes "%41", which gives byte 65. Literal characters come out as UTF-8 bytes.
        ' "+" is escaped to "%2B" first, because URL decoding would otherwise turn it into a
        ' space.
        Dim sb As New System.Text.StringBuilder()
        Dim strEnc As String
        Dim b As Byte
        Dim s() As String

        'ソフト改行を削除して"="で分割
        s = strTerget.Replace("+", "%2B").Replace("=" + vbCrLf, "").Replace("=" + vbCr, "").Replace("=" + vbLf, "").Split("="c)

        '最初の文字列はそのまま連結
        sb.Append(s(0))
        strEnc = "="
        For Each d As String In s.Skip(1)
            ' A piece shorter than two characters is appended without the "=" before it, so "a=b"
            ' becomes "ab".
            If d.Length < 2 Then
                sb.Append(d)
                Continue For
            End If

            Try
                '先頭2文字がエンコードされていれば処理
                b = CType(Convert.ToInt32(d.Substring(0, 2), 16), Byte)
                'エンコードされていなければ最初の文字列へ連結
                strEnc = "%"
            Catch ex As Exception
            End Try

            sb.Append(strEnc)
            sb.Append(d)
            ' The prefix is reset so each piece is judged on its own.
            strEnc = "="

        Next

        'デコード
        Return HttpUtility.UrlDecodeToBytes(sb.ToString, System.Text.Encoding.GetEncoding("UTF-8"))

    End Function

End Class
