Public Class Form1Tests

    <Fact>
    Sub StartListsTheSerialPortsAndSelectsTheFirst()
        ' The SerialLine is created even without a device so that PortName exists and shows up
        ' among the listed ports.
        Using line As New SerialLine(False), form = MainForm()
            Assert.Equal("Bootloader Programming Tool", form.Text)
            Assert.Equal(IO.Ports.SerialPort.GetPortNames(), form.ComboPorts.Items.Cast(Of String)())
            Assert.Contains(SerialLine.PortName, form.ComboPorts.Items.Cast(Of String)())
            Assert.Equal(form.ComboPorts.Items(0), form.ComboPorts.Text)
        End Using
    End Sub

    <Fact>
    Sub OpenFileTicksStepOneAndCancelResetsAllSteps()
        Using form = MainForm()
            OpenFile(form, NewFile("x"))
            ' "ü" marks a ticked step and "û" an open one, so only step one is ticked here.
            Assert.Equal({"ü", "û", "û"}, Steps(form))
            Assert.Equal(Drawing.Color.MediumSeaGreen, form.Label5.ForeColor)
            Assert.True(form.ComboPorts.Enabled AndAlso form.btnConnect.Enabled)
            Assert.False(form.btnSend.Enabled)

            ' Cancelling the file dialog clears every step and disables connecting again, even
            ' after a file was already chosen.
            OpenFile(form, Nothing)
            Assert.Equal({"û", "û", "û"}, Steps(form))
            Assert.Equal(Drawing.Color.Crimson, form.Label5.ForeColor)
            Assert.False(form.ComboPorts.Enabled OrElse form.btnConnect.Enabled OrElse form.btnSend.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ConnectTicksStepTwoAndEnablesSend()
        Using line As New SerialLine(True), form = MainForm()
            Connect(form, "x")
            Assert.Equal("ü", form.Label6.Text)
            Assert.True(form.btnSend.Enabled)
            Assert.False(form.ComboPorts.Enabled OrElse form.btnConnect.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ConnectToAPortThatCannotOpenShowsTheErrorAndEnablesConnectAgain()
        Using form = MainForm()
            OpenFile(form, NewFile("x"))
            ' No such device exists, so opening fails and the exception's text appears in a
            ' message box.
            form.ComboPorts.Text = "/dev/ttyUSB-none"
            Dim message = AnswerMessage()
            form.btnConnect.PerformClick()
            Assert.False(String.IsNullOrEmpty(message()))
            Assert.True(form.ComboPorts.Enabled AndAlso form.btnConnect.Enabled)
            Assert.False(form.btnSend.Enabled)
        End Using
    End Sub

    <Fact>
    Sub ConnectStopsWhenNoPromptOrNoBootloaderAnswers()
        Using line As New SerialLine(False), form = MainForm()
            ' First nothing answers; then only the prompt comes, and no "L" after "ATBL".
            For Each reply In {"", vbCr & ">"}
                File.WriteAllText(line.DeviceEnd, reply)
                OpenFile(form, NewFile("x"))
                form.ComboPorts.Text = SerialLine.PortName
                Dim message = AnswerMessage()
                form.btnConnect.PerformClick()
                Assert.Equal(New TimeoutException().Message, message())
                Assert.True(form.ComboPorts.Enabled AndAlso form.btnConnect.Enabled)
                Assert.False(form.btnSend.Enabled)
            Next
        End Using
    End Sub

    <Fact>
    Sub SendUploadsTheFileAndResetsAllSteps()
        Dim content = ":100000000C945C000C946E000C946E000C946E00CA" & vbCrLf & ":00000001FF" & vbCrLf
        Using line As New SerialLine(True), form = MainForm()
            ' Another program has the file open for reading.
            Using reader = File.OpenRead(Connect(form, content))
                Dim message = AnswerMessage()
                form.btnSend.PerformClick()
                Assert.Equal("Finished", message())
            End Using
            Assert.Equal(content, File.ReadAllText(line.ImagePath))
            ' The maximum counts characters, which match bytes here because the content is ASCII.
            Assert.Equal(content.Length, form.ProgressBar1.Maximum)
            Assert.Equal({"û", "û", "û"}, Steps(form))
            Assert.False(form.ComboPorts.Enabled OrElse form.btnConnect.Enabled OrElse form.btnSend.Enabled)
            Assert.False(form.SerialPort1.IsOpen)
        End Using
    End Sub

    <Fact>
    Sub SendStopsAtAnEchoThatDiffers()
        Using line As New SerialLine(True), form = MainForm()
            ' The device stores "AB?", so the form sent "?" for the non-ASCII character. That echo
            ' differs from the file's character, and the form stops there without sending "CD".
            Connect(form, "AB" & ChrW(&HE4) & "CD")
            Dim message = AnswerMessage()
            form.btnSend.PerformClick()
            Assert.Equal("Programmierfehler", message())
            Assert.Equal("AB?", File.ReadAllText(line.ImagePath))
            Assert.False(form.SerialPort1.IsOpen)
        End Using
    End Sub

    <Fact>
    Sub SendStopsWhenNoEchoComes()
        Using line As New SerialLine(True), form = MainForm()
            Connect(form, "AB")
            ' The device is killed after connecting, so no byte is echoed and the read times out.
            line.EndDevice()
            Dim message = AnswerMessage()
            form.btnSend.PerformClick()
            Assert.Equal(New TimeoutException().Message, message())
            Assert.False(form.SerialPort1.IsOpen)
        End Using
    End Sub

End Class
