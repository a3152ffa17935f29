' Stand-in for the label print server that frmMain talks to (the real one is a host program that holds
' layouts, renders labels and drives printers). It listens on 127.0.0.1:1024 and answers OP, GS, MC and GC
' as frmMain's TCPClient reads them: STX, fields separated by TAB, ETX, UTF-8, each reply in one write.
' Printing is a console line; a printer command is the layout name and the record's fields, one to a line.
Module LabelServer
    Private Const ERROR_NO_LAYOUT As Integer = 101
    Private Const ERROR_NO_RECORDS As Integer = 102
    Private Const ERROR_CSV_FILE As Integer = 103
    Private Const ERROR_NO_JOB As Integer = 104
    Private Const ERROR_COMMAND As Integer = 105

    Private Class Job
        Public layout As String
        Public records As New List(Of String())
        ' The printer driver of a server print job, or the return type (C0/C1) of a client print job.
        Public target As String
        Public printed As Integer
    End Class

    Private ReadOnly jobs As New Dictionary(Of Integer, Job)
    Private ReadOnly enc As Encoding = New UTF8Encoding(False)

    Sub Main()
        Dim listener As New TcpListener(IPAddress.Loopback, 1024)
        listener.Start()
        Console.WriteLine("listening on " & listener.LocalEndpoint.ToString())
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Answer(client.GetStream())
                Catch ex As Exception
                    Console.WriteLine("error: " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Sub Answer(stream As NetworkStream)
        Dim request As New MemoryStream()
        Dim b As Integer
        Do
            b = stream.ReadByte()
            If b < 0 Then Return
            request.WriteByte(CByte(b))
        Loop Until b = 3
        Dim text As String = enc.GetString(request.ToArray()).Trim(ChrW(2), ChrW(3))
        Console.WriteLine("request: " & text.Replace(vbTab, " | "))
        Dim fields() As String = text.Split(ChrW(9))
        Dim payload() As Byte = {}
        Dim reply() As String = MakeReply(fields, payload)
        Console.WriteLine("reply: " & String.Join(" | ", reply) & If(payload.Length > 0, " + " & payload.Length & " bytes", ""))
        Dim bytes As New MemoryStream()
        Dim header() As Byte = enc.GetBytes(ChrW(2) & String.Join(vbTab, reply) & ChrW(3))
        bytes.Write(header, 0, header.Length)
        bytes.Write(payload, 0, payload.Length)
        stream.Write(bytes.ToArray(), 0, CInt(bytes.Length))
    End Sub

    Private Function MakeReply(fields() As String, ByRef payload() As Byte) As String()
        Dim id As Integer
        Dim job As Job = Nothing
        Select Case fields(0)
            Case "OP", "MC"
                ' layout, dataType, data, param, printerDriver or return type
                If fields.Length < 6 Then Return {fields(0), ERROR_COMMAND, "0", "0"}
                If fields(1) = "" Then Return {fields(0), ERROR_NO_LAYOUT, "0", "0"}
                job = New Job With {.layout = fields(1), .target = fields(5)}
                Try
                    Using parser As TextFieldParser = If(fields(2) = "1", New TextFieldParser(fields(3)), New TextFieldParser(New StringReader(fields(3))))
                        parser.SetDelimiters(",")
                        Do Until parser.EndOfData
                            job.records.Add(parser.ReadFields())
                        Loop
                    End Using
                Catch ex As IOException
                    Console.WriteLine("can't read " & fields(3) & ": " & ex.Message)
                    Return {fields(0), ERROR_CSV_FILE, "0", "0"}
                End Try
                If job.records.Count = 0 Then Return {fields(0), ERROR_NO_RECORDS, "0", "0"}
                id = jobs.Count + 1
                jobs.Add(id, job)
                Return {fields(0), "0", id, job.records.Count}
            Case "GS"
                ' id, recordCount: each query prints one more record
                If fields.Length < 3 OrElse Not Integer.TryParse(fields(1), id) OrElse Not jobs.TryGetValue(id, job) Then Return {"GS", ERROR_NO_JOB, fields(1), "0"}
                If job.printed < job.records.Count Then
                    job.printed += 1
                    Console.WriteLine("printed record " & job.printed & "/" & job.records.Count & " of " & job.layout & " on " & job.target & ": " & String.Join(",", job.records(job.printed - 1)))
                End If
                Return {"GS", If(job.printed < job.records.Count, "11", "0"), id, job.records.Count}
            Case "GC"
                ' id, recordNo (from 1)
                Dim recordNo As Integer
                If fields.Length < 3 OrElse Not Integer.TryParse(fields(1), id) OrElse Not jobs.TryGetValue(id, job) OrElse
                   Not Integer.TryParse(fields(2), recordNo) OrElse recordNo < 1 OrElse recordNo > job.records.Count Then
                    Return {"GC", ERROR_NO_JOB, fields(1), "0", "0"}
                End If
                Dim command() As Byte = enc.GetBytes(job.layout & vbCrLf & String.Join(vbCrLf, job.records(recordNo - 1)) & vbCrLf)
                If job.target = "C1" Then Return {"GC", "0", id, recordNo, Convert.ToBase64String(command)}
                payload = command
                Return {"GC", "0", id, recordNo, command.Length}
            Case Else
                Return {fields(0), ERROR_COMMAND, "0", "0"}
        End Select
    End Function
End Module
