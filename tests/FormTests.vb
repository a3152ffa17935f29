' Drives frmMain as a user does: its fields, its buttons, and the message boxes and save dialog it opens.
' The print jobs run against the stand-in label print server of stubs/, started here as its own process.
Public Class FormTests
    Private Shared ReadOnly workFolder As String = Path.Combine(Path.GetTempPath(), "FormTests")

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    ' Clicks the button and answers every dialog that opens meanwhile: a message box is closed, a save dialog
    ' saves to saveAs. Returns "caption: message" of each message box and "save: file name" of each save dialog.
    Private Shared Function Click(form As Form, button As String, Optional saveAs As String = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        ' A dialog can stay in OpenForms for a tick or more after being closed or accepted, so
        ' each one is answered once only.
        Dim answered As New HashSet(Of Form)
        ' This is a Windows Forms timer, so Tick runs on the UI thread. It still fires while
        ' PerformClick is blocked in a modal dialog, because that dialog runs its own message
        ' loop.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms
                    ' The form under test is never answered. Any other open form counts as a
                    ' dialog the click opened.
                    If dialog Is form OrElse answered.Contains(dialog) Then Continue For
                    answered.Add(dialog)
                    ' A dialog whose type has a non-public instance field msgbox_text is treated
                    ' as a message box, and the field supplies its message text. Any other dialog
                    ' is taken to be the save dialog.
                    Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If message IsNot Nothing Then
                        seen.Add(dialog.Text & ": " & CStr(message.GetValue(dialog)))
                        dialog.Close()
                    Else
                        ' The file-name box of the save dialog is found as its first ComboBox with
                        ' an editable drop-down. First throws if there is none.
                        Dim fileName As Control = dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                        ' The name the dialog proposes is recorded before it is replaced by
                        ' saveAs.
                        seen.Add("save: " & fileName.Text)
                        fileName.Text = saveAs
                        dialog.AcceptButton.PerformClick()
                    End If
                    ' At most one dialog is handled per tick. Closing or accepting a dialog
                    ' changes OpenForms while it is being enumerated.
                    Exit For
                Next
            End Sub
        timer.Start()
        Find(Of Button)(form, button).PerformClick()
        ' Nothing is stopped before PerformClick returns, so every dialog the click opens is
        ' answered.
        timer.Stop()
        Return seen
    End Function

    Private Shared Function Log(form As Form) As String()
        ' This drops blank lines and the STX and ETX control characters. For example, "受信:
        ' OP<STX>…<ETX>" leaves tab-separated fields that can be split on ChrW(9).
        Return Find(Of TextBox)(form, "txtResponse").Lines.Where(Function(l) l <> "").Select(Function(l) l.Replace(ChrW(2), "").Replace(ChrW(3), "")).ToArray()
    End Function

    Private Shared Function CsvFile(ParamArray records() As String) As String
        Directory.CreateDirectory(workFolder)
        Dim file As String = Path.Combine(workFolder, "records.csv")
        ' Records are joined with LF and end with one. Every call overwrites the same records.csv.
        System.IO.File.WriteAllText(file, String.Join(vbLf, records) & vbLf)
        Return file
    End Function

    ' The stand-in's printer command of a record: the layout name and the record's fields, one to a line.
    Private Shared Function PrinterCommand(layout As String, record As String) As String
        Return layout & vbCrLf & record.Replace(",", vbCrLf) & vbCrLf
    End Function

    ' Listens in place of the stand-in and answers each connection with the next reply, written in its pieces
    ' 300 ms apart; then notes whether the client closed the connection. Returns what stops it.
    Private Shared Function Serve(closed As List(Of Boolean), ParamArray replies()() As String) As Action
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 1024)
        listener.Start()
        Dim server As New Threading.Thread(
            Sub()
                Try
                    For Each reply() As String In replies
                        Using client As Net.Sockets.TcpClient = listener.AcceptTcpClient()
                            Dim stream As Net.Sockets.NetworkStream = client.GetStream()
                            stream.ReadTimeout = 8000
                            ' A single read of up to 1024 bytes is taken as the whole request.
                            stream.Read(New Byte(1023) {}, 0, 1024)
                            For Each piece As String In reply
                                ' The pause before each piece makes the client see the pieces in
                                ' separate reads.
                                Threading.Thread.Sleep(300)
                                stream.Write(Text.Encoding.UTF8.GetBytes(piece), 0, Text.Encoding.UTF8.GetByteCount(piece))
                            Next
                            ' Read returns 0 once the client has closed its end. If the client
                            ' keeps the connection open, the 8-second timeout throws and no entry
                            ' is added, so closed comes out shorter.
                            closed.Add(stream.Read(New Byte(0) {}, 0, 1) = 0)
                        End Using
                    Next
                Catch ex As Exception
                    ' A reply the client never asked for, or a connection it left open until the timeout.
                End Try
            End Sub)
        server.Start()
        Return Sub()
                   ' Stopping the listener makes a pending AcceptTcpClient throw, which ends the
                   ' thread before Join waits for it.
                   listener.Stop()
                   server.Join()
               End Sub
    End Function

    ' Opens the window with the stand-in listening, runs the test on it, then stops the stand-in.
    Private Shared Sub WithServer(test As Action(Of Form))
        Dim server As New Process()
        server.StartInfo = New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LabelServer.exe") & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Dim listening As New Threading.ManualResetEvent(False)
        AddHandler server.OutputDataReceived, Sub(sender, e) If e.Data IsNot Nothing AndAlso e.Data.StartsWith("listening") Then listening.Set()
        server.Start()
        server.BeginOutputReadLine()
        Try
            Assert.True(listening.WaitOne(20000), "the stand-in did not start listening")
            Using form As New MLV6EnterpriseSocketSample.frmMain()
                form.Show()
                test(form)
            End Using
        Finally
            server.Kill()
            server.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub StartsWithDefaults()
        Using form As New MLV6EnterpriseSocketSample.frmMain()
            form.Show()
            For Each name As String In {"txtSLayoutFile", "txtCLayoutFile"}
                Assert.Equal("sample1.mllayx", Find(Of TextBox)(form, name).Text)
            Next
            For Each name As String In {"cmbSType", "cmbCType"}
                Assert.Equal("0 - CSVデータ", Find(Of ComboBox)(form, name).Text)
            Next
            For Each name As String In {"txtSData", "txtCData"}
                Assert.Equal("CL4NX-J 08,310123,49310123456,1", Find(Of TextBox)(form, name).Text)
            Next
            Assert.Equal("SATO CL4NX-J 305dpi", Find(Of TextBox)(form, "txtSPrinterDriver").Text)
            Assert.Equal("C0 - 電文返送（バイナリ）", Find(Of ComboBox)(form, "cmbCCommandType").Text)
        End Using
    End Sub

    <Fact>
    Public Sub DataTypeRelabelsDataField()
        Using form As New MLV6EnterpriseSocketSample.frmMain()
            form.Show()
            Dim dataType As ComboBox = Find(Of ComboBox)(form, "cmbSType")
            ' Index 1 selects a data file, and index 0 selects inline CSV data.
            dataType.SelectedIndex = 1
            Assert.Equal("データファイル名", Find(Of Label)(form, "Label3").Text)
            dataType.SelectedIndex = 0
            Assert.Equal("データ", Find(Of Label)(form, "Label3").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ServerPrintOfCsvFilePollsUntilDone()
        WithServer(
            Sub(form)
                Find(Of ComboBox)(form, "cmbSType").SelectedIndex = 1
                Find(Of TextBox)(form, "txtSData").Text = CsvFile("A,1", "B,2")
                Assert.EndsWith(": 発行完了", Assert.Single(Click(form, "btnServerPrint")))
                Dim lines() As String = Log(form)
                ' The five lines are: OP sent, OP received, one GS query sent, and two GS replies.
                Assert.Equal(5, lines.Length)
                Assert.StartsWith("送信: OP" & vbTab & "sample1.mllayx" & vbTab & "1" & vbTab, lines(0))
                Dim opReply() As String = lines(1).Split(ChrW(9))
                ' An OP reply holds command, code, job id and record count, so "0" and "2" mean
                ' accepted with two records.
                Assert.Equal({"受信: OP", "0", "2"}, {opReply(0), opReply(1), opReply(3)})
                Assert.Equal("送信: GS" & vbTab & opReply(2) & vbTab & "2", lines(2))
                Assert.Equal("受信: GS" & vbTab & "11" & vbTab & opReply(2) & vbTab & "2", lines(3))
                Assert.Equal("受信: GS" & vbTab & "0" & vbTab & opReply(2) & vbTab & "2", lines(4))
            End Sub)
    End Sub

    <Fact>
    Public Sub ServerPrintRefusedSendsNoStatusQuery()
        WithServer(
            Sub(form)
                Find(Of TextBox)(form, "txtSLayoutFile").Text = ""
                Dim shown As String = Assert.Single(Click(form, "btnServerPrint"))
                Dim lines() As String = Log(form)
                ' Only the OP request and its reply are logged, with no GS after a refusal.
                Assert.Equal(2, lines.Length)
                Dim code As String = lines(1).Split(ChrW(9))(1)
                Assert.NotEqual("0", code)
                Assert.EndsWith(": 発行処理エラー(Output)" & vbCrLf & code, shown)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClientPrintC0SavesAllRecordsInOrder()
        WithServer(
            Sub(form)
                Find(Of ComboBox)(form, "cmbCType").SelectedIndex = 1
                Find(Of TextBox)(form, "txtCData").Text = CsvFile("A,1", "B,2")
                Dim saved As String = Path.Combine(workFolder, "saved.bin")
                System.IO.File.Delete(saved)
                ' The default command type C0 returns binary printer commands. The form proposes
                ' PrinterCommand.bin, and the test saves to saved instead.
                Assert.Equal({"save: PrinterCommand.bin"}, Click(form, "btnCliantPrint", saved))
                ' This keeps the record number, which is field 2 of "送信: GC<TAB>id<TAB>recordNo".
                Dim sent() As String = Log(form).Where(Function(l) l.StartsWith("送信: GC")).Select(Function(l) l.Split(ChrW(9))(2)).ToArray()
                Assert.Equal({"1", "2"}, sent)
                ' Both records' commands end up in one file, in record order.
                Assert.Equal(PrinterCommand("sample1.mllayx", "A,1") & PrinterCommand("sample1.mllayx", "B,2"), System.IO.File.ReadAllText(saved))
            End Sub)
        ' Replies that arrive in pieces: the header cut before its ETX, the printer command apart from its header.
        Using form As New MLV6EnterpriseSocketSample.frmMain()
            form.Show()
            Dim closed As New List(Of Boolean)
            ' The MC header is split before its ETX and announces job 7 with one record. The GC
            ' header announces 4 payload bytes, which follow as "AB" and "CD" in separate writes.
            Dim stopServer As Action = Serve(closed, {ChrW(2) & "MC" & vbTab & "0", vbTab & "7" & vbTab & "1" & ChrW(3)},
                                                     {ChrW(2) & "GC" & vbTab & "0" & vbTab & "7" & vbTab & "1" & vbTab & "4" & ChrW(3), "AB", "CD"})
            Dim saved As String = Path.Combine(workFolder, "pieces.bin")
            System.IO.File.Delete(saved)
            Try
                Assert.Equal({"save: PrinterCommand.bin"}, Click(form, "btnCliantPrint", saved))
            Finally
                stopServer()
            End Try
            Assert.Equal("ABCD", System.IO.File.ReadAllText(saved))
            ' Two True values mean the client closed both connections, after MC and after GC.
            Assert.Equal({True, True}, closed)
        End Using
    End Sub

    <Fact>
    Public Sub ClientPrintC1ShowsBase64InLogOnly()
        WithServer(
            Sub(form)
                Find(Of ComboBox)(form, "cmbCCommandType").SelectedIndex = 1
                ' The default data type 0 sends this CRLF-separated text as CSV rows.
                Find(Of TextBox)(form, "txtCData").Text = "A,1" & vbCrLf & "B,2"
                Assert.Empty(Click(form, "btnCliantPrint"))
                ' This keeps the Base64 text, which is field 4 of "受信:
                ' GC<TAB>0<TAB>id<TAB>recordNo<TAB>…".
                Dim replies() As String = Log(form).Where(Function(l) l.StartsWith("受信: GC")).Select(Function(l) l.Split(ChrW(9))(4)).ToArray()
                Assert.Equal({PrinterCommand("sample1.mllayx", "A,1"), PrinterCommand("sample1.mllayx", "B,2")},
                             replies.Select(Function(r) Text.Encoding.UTF8.GetString(Convert.FromBase64String(r))))
            End Sub)
    End Sub

    <Fact>
    Public Sub ConnectionFailuresShowErrorAndEnableButtons()
        Using form As New MLV6EnterpriseSocketSample.frmMain()
            form.Show()
            ' Nothing listening.
            Assert.StartsWith("サーバー接続エラー: ", Assert.Single(Click(form, "btnServerPrint")))
            Assert.True(Find(Of Button)(form, "btnServerPrint").Enabled AndAlso Find(Of Button)(form, "btnCliantPrint").Enabled)
            ' A reply with no ETX: the client gives up when its read times out, and closes the connection.
            Dim closed As New List(Of Boolean)
            ' The header never reaches ETX, so the client's read can only end by timing out. That
            ' timeout must come within the server's 8-second wait for the close.
            Dim stopServer As Action = Serve(closed, {ChrW(2) & "MC" & vbTab & "0"})
            Try
                Assert.StartsWith("レスポンス受信エラー: ", Assert.Single(Click(form, "btnCliantPrint")))
            Finally
                stopServer()
            End Try
            Assert.Equal({True}, closed)
            Assert.True(Find(Of Button)(form, "btnServerPrint").Enabled AndAlso Find(Of Button)(form, "btnCliantPrint").Enabled)
        End Using
    End Sub
End Class
