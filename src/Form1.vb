' Uploads a chosen file over a serial port, one character at a time, to a device that is first
' talked into its bootloader by a text handshake. Button1 puts the file into the shared dialog
' ofd, btnConnect opens SerialPort1 and runs the handshake, and btnSend streams the file, checking
' every echoed character, then closes the port. Each step enables the next, since the send reads
' ofd.FileName and needs the port already open and prompted. Label5 and Label6 turn green with "ü"
' after file choice and connection, and are reset to crimson "û" otherwise.
Imports System.IO.Ports
Imports System.IO

Public Class Form1
    Public Declare Function GetTickCount Lib "kernel32" () As Long
    ''' <summary>
    ''' Only btnSend assigns this, both times False, which keeps DataReceived from draining bytes
    ''' the upload loop reads as echoes.
    ''' </summary>
    Dim ausgabe As Boolean 'ausgabe auf bildschirm/textbox

    ''' <summary>
    ''' Spins on GetTickCount while pumping messages with DoEvents, so the form stays responsive
    ''' during the wait.
    ''' </summary>
    Public Sub Delay(ByVal nSekunden As Long)
        Dim start As Long = CLng(GetTickCount() / 10000000000)
        Do While start + nSekunden > GetTickCount() / 10000000000
            Application.DoEvents()
        Loop
    End Sub

#Region "Connection"
    Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        ' GetPortNames lists the serial ports present now; with none, UBound is -1, the loop adds
        ' nothing and the combo stays empty.
        myPort = IO.Ports.SerialPort.GetPortNames()

        For i = 0 To UBound(myPort)
            ComboPorts.Items.Add(myPort(i))
        Next

        If ComboPorts.Items.Count > 0 Then
            ComboPorts.Text = ComboPorts.Items(0)
        End If
    End Sub

    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click


        Dim buffer As String
        Dim temp As Char
        buffer = ""
        temp = ""
        ' Both controls stay off during the handshake; the outer Catch turns them back on after
        ' any exception.
        btnConnect.Enabled = False
        ComboPorts.Enabled = False

        Try
            ' Closing first lets the port be reconfigured after an earlier attempt; any error here
            ' is ignored.
            SerialPort1.Close()

        Catch ex As Exception

        End Try
        SerialPort1.PortName = ComboPorts.Text

        ' 19200 baud, no parity, 8 data bits, one stop bit; every read gives up after 1000 ms with
        ' a TimeoutException.
        SerialPort1.BaudRate = 19200
        SerialPort1.Parity = Parity.None
        SerialPort1.StopBits = StopBits.One
        SerialPort1.DataBits = 8
        SerialPort1.ReadTimeout = 1000

        Try
            SerialPort1.Open()
            ' With CR as NewLine, ReadLine returns text up to the next CR and WriteLine ends each
            ' command with CR.
            SerialPort1.NewLine = vbCr
            ' Keep sending CR until the character after a line is the ">" prompt; a device that
            ' sends no character after the line ends the connect with the timeout's message.
            Do
                SerialPort1.Write(vbCr)
                Try
                    buffer = SerialPort1.ReadLine
                Catch
                End Try

                ' ReadChar returns a character code as Integer, which Chr turns back into a Char
                ' for the comparison.
                temp = Chr(SerialPort1.ReadChar)

                'ein Prompt in der untersten Zeile
            Loop While temp <> ">"

            SerialPort1.WriteLine("ATBL") ' go into bootloader firmware mode
            ' Characters before the "L" in the reply to ATBL are discarded; no "L" within the read
            ' timeout ends the connect with the timeout's message.
            Do 'BL-Prompt checken
                temp = Chr(SerialPort1.ReadChar)

            Loop While temp <> "L"

            SerialPort1.ReadTimeout = 1000

            Do
                ' A read timeout leaves this loop with temp still holding the last character
                ' received, such as the "L" above.
                SerialPort1.Write("p") ' p for prompt
                Try
                    temp = Chr(SerialPort1.ReadChar)
                Catch
                    Exit Do
                End Try

            Loop While temp <> ">"

            ' temp differs from ">" only after that timeout; the character is shown and Connect is
            ' enabled again while the port stays open.
            If temp <> ">" Then
                RichTextBox1.AppendText(temp)
                Application.DoEvents()
                btnConnect.Enabled = True

            Else
                Label6.Text = "ü"
                Label6.ForeColor = System.Drawing.Color.MediumSeaGreen
                Label2.Enabled = False
                ComboPorts.Enabled = False
                btnConnect.Enabled = False
                btnSend.Enabled = True
            End If
        Catch myException As Exception
            ' A failed Open (port busy or missing) or an unguarded timeout shows its message and
            ' re-enables port choice and Connect.
            MessageBox.Show(myException.Message)
            ComboPorts.Enabled = True
            btnConnect.Enabled = True

        End Try

    End Sub

    Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' The SerialPort raises this on a secondary thread, not the UI thread; ReadExisting takes
    ''' whatever is buffered.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        'ausgabe auf bildschirm von datenempfang

        If ausgabe = True Then ReceivedText(SerialPort1.ReadExisting)
    End Sub
    Private Sub ReceivedText(ByVal [text] As String)

        ' From the serial thread InvokeRequired is True, so the call is repeated on the UI thread
        ' through the delegate.
        If Me.RichTextBox1.InvokeRequired Then
            Me.Invoke(New SetTextCallback(AddressOf ReceivedText), New Object() {[text]})
        End If
    End Sub

#End Region

#Region "Send File"

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim temp As Char
        Dim gelesen As Char
        Dim sr As BinaryReader
        Dim fs As FileStream

        Me.Cursor = Cursors.WaitCursor
        'MAIN Program Loop-----------------------------------------------------

        ausgabe = False
        btnSend.Enabled = False

        ' Opens read-only the file last chosen in Button1_Click.
        fs = New FileStream(ofd.FileName, FileMode.Open, FileAccess.Read)
        sr = New BinaryReader(fs)

        sr.BaseStream.Position = 0

        ProgressBar1.Minimum = 1
        ' A 500-byte file of one-byte characters gives 500 steps from 1; PerformStep stops at the
        ' maximum.
        ProgressBar1.Maximum = sr.BaseStream.Length
        ProgressBar1.Step = 1

        ProgressBar1.Value = 1

        ' An echo that does not come within a second times out and stops the upload.
        SerialPort1.ReadTimeout = 1000
        Do While (sr.BaseStream.Position < sr.BaseStream.Length)


            Try

                ' ReadChar decodes one character with the reader's default UTF-8 encoding, so
                ' Position advances by that character's bytes and the loop ends when it reaches
                ' Length.
                gelesen = sr.ReadChar
                SerialPort1.Write(gelesen)

                ' The echo must equal the sent character: sending "A" and reading "A" back logs
                ' "41|" and moves on, while any other reply stops the upload.
                temp = Chr(SerialPort1.ReadChar)
                RichTextBox1.AppendText(Hex(Asc(gelesen)) & "|")
                If temp <> gelesen Then
                    MsgBox("Programmierfehler", MsgBoxStyle.Critical)
                    Me.Cursor = Cursors.Default
                    ' File and port are closed before returning; btnSend stays disabled, so the
                    ' next try starts from Connect or file choice.
                    sr.Close()
                    SerialPort1.Close()

                    Exit Sub
                End If
                ProgressBar1.PerformStep() 'ProgressBar einen Schritt nach oben setzen
                Application.DoEvents()
            Catch ex As Exception
                ' A failed write or read (no echo, a lost port) stops the upload like a mismatch.
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Me.Cursor = Cursors.Default
                sr.Close()
                SerialPort1.Close()

                Exit Sub
            End Try

        Loop

        ' After the whole file every mark goes back to crimson and all steps but file choice are
        ' disabled, so a new upload begins at Button1.
        sr.Close()
        SerialPort1.Close()

        MsgBox("Finished", MsgBoxStyle.Exclamation)

        ausgabe = False
        Label5.Text = "û"
        Label6.Text = "û"
        Label7.Text = "û"
        Label5.ForeColor = System.Drawing.Color.Crimson
        Label6.ForeColor = System.Drawing.Color.Crimson
        Label7.ForeColor = System.Drawing.Color.Crimson
        Label2.Enabled = False
        ComboPorts.Enabled = False
        btnConnect.Enabled = False

        btnSend.Enabled = False
        ProgressBar1.Value = 1

        Me.Cursor = Cursors.Default
        'MAIN Program Loop-----------------------------------------------------

    End Sub
#End Region

#Region "Properties"


    Private Sub RichTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged


    End Sub

    Dim myPort As Array ' Array for Port Names
    Dim ofd As New OpenFileDialog
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            ' Choosing a file drops any open connection, so Connect has to run again before
            ' sending.
            SerialPort1.Close()
        Catch ex As Exception
            'ausnahme falls im moment schon verbuden is
            'bzw. nen fehler auftritt
        End Try

        ' ".\" is taken relative to the current working directory.
        ofd.InitialDirectory = ".\"

        ' Update files are listed first and are the default filter; the second entry shows all
        ' files.
        ofd.Filter = "Update Files (*.upd)|*.upd| All Files (*.*)|*.*"

        ofd.Title = "Select file to open"

        ' OK enables port choice and Connect and marks the file step green; cancelling resets
        ' every mark and disables the later steps.
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then

            Label5.Text = "ü"
            Label6.Text = "û"
            Label7.Text = "û"
            Label6.ForeColor = System.Drawing.Color.Crimson
            Label7.ForeColor = System.Drawing.Color.Crimson
            Label5.ForeColor = System.Drawing.Color.MediumSeaGreen
            Label2.Enabled = True
            ComboPorts.Enabled = True
            btnConnect.Enabled = True
            btnSend.Enabled = False

        Else
            Label5.Text = "û"
            Label6.Text = "û"
            Label7.Text = "û"
            Label5.ForeColor = System.Drawing.Color.Crimson
            Label6.ForeColor = System.Drawing.Color.Crimson
            Label7.ForeColor = System.Drawing.Color.Crimson
            Label2.Enabled = False
            ComboPorts.Enabled = False
            btnConnect.Enabled = False
            btnSend.Enabled = False
        End If


    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        ' Process.Start with a web address opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.cysaro.eu")
    End Sub

#End Region

End Class
