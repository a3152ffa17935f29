' Drives a print server on the local machine over TCP from a Windows form, in two flows. Server
' printing sends an OP request and then polls with GS until the reply code is 0 or a code that is
' not retried. Client printing sends an MC request, then fetches each record with GC; for command
' type C0 it joins the returned printer bytes and saves them to a file. Every exchange goes
' through TCPClient, which opens a fresh connection and parses a tab-separated STX…ETX reply into
' ResponseData. An empty commandType tells the caller that the exchange failed and a message was
' already shown.
Imports System.Net.Sockets
Imports System.Text
Imports System.IO

Public Class frmMain
    ''' <summary>
    ''' The loopback address and port 1024 are used for every request; each call to TCPClient opens
    ''' and closes its own connection.
    ''' </summary>
    Private Const SERVER_IP As String = "127.0.0.1"
    Private Const SERVER_PORT As Integer = 1024
    ''' <summary>
    ''' Requests are encoded and replies decoded with this same UTF-8 encoding.
    ''' </summary>
    Private enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")

    ''' <summary>
    ''' レスポンスデータ
    ''' </summary>
    Public Structure ResponseData
        ''' <summary>
        ''' コマンドタイプ
        ''' </summary>
        Public commandType As String
        ''' <summary>
        ''' レスポンスコード
        ''' </summary>
        Public responseCode As Integer
        ''' <summary>
        ''' ID番号
        ''' </summary>
        Public idNumber As String
        ''' <summary>
        '''　レコード数
        ''' </summary>
        Public recordNumber As Integer

        ''' <summary>
        ''' Holds the fifth field of a GC reply; when it is numeric it is the byte count of the
        ''' payload that follows the reply's ETX.
        ''' </summary>
        Public printerCommandText As String

        ''' <summary>
        ''' Holds the raw payload bytes; it stays Nothing unless printerCommandText was numeric.
        ''' </summary>
        Public printerCommand() As Byte
    End Structure

    ''' <summary>
    ''' Fills both flows with sample values; setting cmbSType.SelectedIndex to 0 also raises its
    ''' SelectedIndexChanged handler, which sets the label.
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '一般的なLNXレイアウトをサーバー印字
        txtSLayoutFile.Text = "sample1.mllayx"
        cmbSType.SelectedIndex = 0
        txtSData.Text = "CL4NX-J 08,310123,49310123456,1"
        txtSParam.Text = ""
        txtSPrinterDriver.Text = "SATO CL4NX-J 305dpi"

        '通常のLNXレイアウトをクライアント印字
        txtCLayoutFile.Text = "sample1.mllayx"
        cmbCType.SelectedIndex = 0
        txtCData.Text = "CL4NX-J 08,310123,49310123456,1"
        txtCParam.Text = ""
        ' ClientPrint takes the first two characters of this combo's text, so an item with at
        ' least two characters must be selected.
        cmbCCommandType.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' The selected index is sent as-is in the request: 0 means the data box holds the data itself,
    ''' 1 means it holds a data file name.
    ''' </summary>
    Private Sub cmbSType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSType.SelectedIndexChanged
        Select Case (cmbSType.SelectedIndex)
            Case 0
                Me.Label3.Text = "データ"
            Case 1
                Me.Label3.Text = "データファイル名"
        End Select
    End Sub

    ''' <summary>
    ''' サーバー発行を押下すると発行開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnServerPrint_Click(sender As Object, e As EventArgs) Handles btnServerPrint.Click
        ' The request is synchronous on the UI thread, so both buttons are disabled to block a
        ' second request, and Refresh repaints the cleared log before the form stops responding.
        btnServerPrint.Enabled = False
        btnCliantPrint.Enabled = False
        txtResponse.Text = ""
        Me.Refresh()
        ServerPrint()
        btnServerPrint.Enabled = True
        btnCliantPrint.Enabled = True
    End Sub

    ''' <summary>
    ''' サーバー発行処理
    ''' </summary>
    Private Sub ServerPrint()
        ' Builds STX "OP" TAB layout TAB type TAB data TAB param TAB driver ETX; the & operator
        ' turns the integer SelectedIndex into text, e.g. index 0 becomes "0".
        Dim command As String = ChrW(&H2) + "OP" + vbTab +
                                 txtSLayoutFile.Text + vbTab &
                                 cmbSType.SelectedIndex & vbTab +
                                 txtSData.Text + vbTab +
                                 txtSParam.Text + vbTab +
                                 txtSPrinterDriver.Text +
                                 ChrW(&H3)
        txtResponse.AppendText("送信: " + command + vbCrLf)
        Dim result As ResponseData = TCPClient(enc.GetBytes(command))

        ' An empty commandType means TCPClient failed and has already shown its own message, so
        ' nothing more is reported here.
        If result.commandType <> "" Then
            If result.responseCode <> 0 Then
                MsgBox("発行処理エラー(Output)" & vbCrLf & result.responseCode)
                Return
            End If

            System.Threading.Thread.Sleep(300)

            ' The job id and record count from the OP reply identify the job whose status GS asks
            ' for.
            command = ChrW(&H2) + "GS" + vbTab + result.idNumber + vbTab & result.recordNumber & ChrW(&H3)
            txtResponse.AppendText("送信: " + command + vbCrLf)
            Do
                result = TCPClient(enc.GetBytes(command))

                ' A failed exchange ends the poll silently, since TCPClient has already shown the
                ' error.
                If result.commandType = "" Then
                    Exit Sub
                End If

                If result.responseCode = 0 Then
                    MsgBox("発行完了")
                    Return
                ElseIf result.responseCode = 5 Or result.responseCode = 11 Or result.responseCode = 60 Then
                    'Output取得中してリトライする状態(11:プリンタ発行中/5:スプーラー送信中/60:プリンタバッファ空き待ち)
                Else
                    ' Any other code leaves the loop and falls through to the GetStatus error
                    ' message below.
                    Exit Do
                End If

                System.Threading.Thread.Sleep(300)
            Loop
            MsgBox("発行処理エラー(GetStatus)" & vbCrLf & result.responseCode)

        End If
    End Sub

    ''' <summary>
    ''' クライアント印字を押下するとラベル発行処理を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub btnCliantPrint_Click(sender As Object, e As EventArgs) Handles btnCliantPrint.Click
        btnServerPrint.Enabled = False
        btnCliantPrint.Enabled = False
        txtResponse.Text = ""
        Me.Refresh()
        ClientPrint()
        btnServerPrint.Enabled = True
        btnCliantPrint.Enabled = True
    End Sub

    ''' <summary>
    ''' クライアント印字処理
    ''' </summary>
    Private Sub ClientPrint()
        ' Same layout as the OP request, but the last field is the two-character command type code
        ' taken from the combo text.
        Dim command As String = ChrW(&H2) + "MC" + vbTab +
                                 Me.txtCLayoutFile.Text + vbTab &
                                 Me.cmbCType.SelectedIndex & vbTab +
                                 Me.txtCData.Text + vbTab +
                                 Me.txtCParam.Text + vbTab +
                                 Me.cmbCCommandType.Text.Substring(0, 2) + ChrW(&H3)
        txtResponse.AppendText("送信: " + command + vbCrLf)
        Dim result As ResponseData = TCPClient(enc.GetBytes(command))

        If result.commandType <> "" Then
            If result.responseCode <> 0 Then
                MsgBox("発行処理エラー(MakeCommand)" & vbCrLf & result.responseCode)
                Return
            End If

            System.Threading.Thread.Sleep(300)

            Dim commandData() As Byte = {}

            Dim count As Integer
            ' VB evaluates the upper bound once, so reassigning result inside the loop does not
            ' change the number of GC requests; a record count of 0 sends none.
            For i = 1 To result.recordNumber

                ' Records are numbered from 1, and each one is fetched with the id from the MC
                ' reply.
                command = ChrW(&H2) + "GC" + vbTab + result.idNumber + vbTab + i.ToString + ChrW(&H3)
                txtResponse.AppendText("送信: " + command + vbCrLf)
                Do
                    result = TCPClient(enc.GetBytes(command))

                    If result.commandType = "" Then
                        Exit Sub
                    End If

                    If result.responseCode = 0 Then
                        Exit Do
                    ElseIf result.responseCode = 5 Or result.responseCode = 11 Or result.responseCode = 60 Then
                        'Output取得中してリトライする状態(11:プリンタ発行中/5:スプーラー送信中/60:プリンタバッファ空き待ち)
                    Else
                        MsgBox("発行処理エラー(GetStatus)" & vbCrLf & result.responseCode)
                        Exit Sub
                    End If

                    System.Threading.Thread.Sleep(300)
                Loop
                ' Only for C0 is the GC payload appended; e.g. 100 bytes already held plus a
                ' 50-byte reply grows the array to 150 and copies the new bytes at offset 100.
                If cmbCCommandType.Text.Substring(0, 2) = "C0" Then
                    count = commandData.Length
                    Array.Resize(commandData, commandData.Length + result.printerCommand.Length)
                    Array.Copy(result.printerCommand, 0, commandData, count, result.printerCommand.Length)
                End If
            Next
            If cmbCCommandType.Text.Substring(0, 2) = "C0" Then
                'プリンタコマンド取得した場合はファイル(PrinterCommand.bin)へ書き込んでダウンロードします。
                'お客様の環境では直接プリンタドライバへ出力することを推奨します。
                Dim sfd As SaveFileDialog = New SaveFileDialog()
                sfd.FileName = "PrinterCommand.bin"
                sfd.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.DesktopDirectory)
                sfd.Filter = "すべてのファイル(*.*)|*.*"
                sfd.Title = "サンプルのためプリンタコマンドをファイルへ保存します。"
                If (sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                    System.IO.File.WriteAllBytes(sfd.FileName, commandData)
                End If
            End If

            ' The save dialog can leave another window in front, so the form is repainted and
            ' brought back to the front.
            Me.Refresh()
            Me.Activate()
            Me.Focus()

        End If

    End Sub

    ''' <summary>
    ''' MLV6Enterpriseとソケット通信する
    ''' </summary>
    ''' <param name="sendBytes"></param>
    ''' <returns></returns>
    Private Function TCPClient(sendBytes As Byte()) As ResponseData
        ' commandType is set to "" so that every return before parsing gives callers the failure
        ' marker.
        Dim result As New ResponseData
        Using client As New TcpClient
            result.commandType = ""

            'Online
            Try
                client.Connect(SERVER_IP, SERVER_PORT)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "サーバー接続エラー")
                Return result
            End Try

            'Open stream
            Dim ns As NetworkStream
            Try
                ns = client.GetStream()
                ns.Write(sendBytes, 0, sendBytes.Length)
                ns.Flush()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "リクエスト送信エラー")
                Return result
            End Try

            ' Lets the form process pending messages, such as painting the logged request, before
            ' the blocking read.
            Application.DoEvents()

            'Read reply
            Dim ms As New MemoryStream()
            ' A VB array bound of 256 gives a 257-byte read buffer.
            Dim resBytes As Byte() = New Byte(256) {}
            ' A Read that waits longer than 3000 ms throws, and the catch below reports it as a
            ' receive error.
            client.ReceiveTimeout = 3000
            Try
                Dim resSize As Integer
                Do
                    resSize = ns.Read(resBytes, 0, resBytes.Length)

                    If (resSize = 0) Then
                        MsgBox("サーバーから切断されました。", MsgBoxStyle.Exclamation, "サーバー接続エラー")
                        Return result
                    End If

                    ms.Write(resBytes, 0, resSize)
                    'データがある限り、またETXを受信するまで読み取りを繰り返す
                Loop While (ns.DataAvailable = True) OrElse Array.IndexOf(ms.ToArray(), CByte(&H3)) < 0

                Dim receiveData As String = enc.GetString(ms.ToArray())
                ' Drops the leading STX and cuts at the first ETX, e.g. STX "GS<tab>0<tab>12<tab>1"
                ' ETX becomes "GS<tab>0<tab>12<tab>1"; a reply with no ETX ends in the read timeout,
                ' which the catch below reports.
                receiveData = receiveData.Substring(1, receiveData.IndexOf(ChrW(&H3)) - 1)

                Dim fields() As String
                ' Fields are response type, code, id, record count and, for GC, the payload
                ' length; fewer than four fields, or a non-numeric code or count, throws and is
                ' reported by the catch.
                fields = receiveData.Split(vbTab)

                txtResponse.AppendText("受信: " + receiveData + vbCrLf)

                result.commandType = fields(0)
                result.responseCode = fields(1)
                result.idNumber = fields(2)
                result.recordNumber = fields(3)
                If result.commandType = "GC" Then
                    result.printerCommandText = fields(4)
                    If IsNumeric(result.printerCommandText) Then
                        ' An upper bound of N-1 gives N bytes, e.g. "512" gives indices 0 to 511.
                        ReDim result.printerCommand(CInt(result.printerCommandText) - 1)
                        ' The payload may arrive after the header, in several pieces.
                        Do While ms.Length < receiveData.Length + 2 + result.printerCommand.Length
                            resSize = ns.Read(resBytes, 0, resBytes.Length)
                            ' If the server closes early, the copy below finds too few bytes and
                            ' throws, which the catch reports.
                            If (resSize = 0) Then Exit Do
                            ms.Write(resBytes, 0, resSize)
                        Loop
                        ' The copy starts just after the STX, the header text and the ETX.
                        Array.Copy(ms.ToArray(), receiveData.Length + 2, result.printerCommand, 0, CInt(result.printerCommandText))
                    End If
                End If

                Return result
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Exclamation, "レスポンス受信エラー")
                Return result
            End Try
        End Using
    End Function

End Class
