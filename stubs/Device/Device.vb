' Stand-in for the bootloader device behind the serial port, as no such device is on this machine.
' Usage: Device.exe <serial port> <image file>. In its command mode a CR is answered with an empty
' line and the ">" prompt, and the line "ATBL" switches to the bootloader, which answers "BL".
' There "p" is answered with ">" and starts programming: each byte received after it is written to
' the image file (what it would flash) and echoed unchanged. When the line stays quiet for two
' seconds after programming, the device restarts into its command mode.
Module Device

    Sub Main(ByVal args As String())
        Dim port As New SerialPort(args(0), 19200, Parity.None, 8, StopBits.One)
        Dim mode As String = "command"
        Dim line As String = ""
        Dim image As FileStream = Nothing
        Dim b As Integer

        port.ReadTimeout = 2000
        port.Open()
        Do
            Try
                b = port.ReadByte()
            Catch ex As TimeoutException
                If image IsNot Nothing AndAlso image.Length > 0 Then
                    image.Close()
                    image = Nothing
                    mode = "command"
                End If
                Continue Do
            End Try

            Select Case mode
                Case "command"
                    If b <> 13 Then
                        line &= ChrW(b)
                    Else
                        If line = "ATBL" Then
                            mode = "bootloader"
                            port.Write(vbCr & "BL")
                        Else
                            port.Write(vbCr & ">")
                        End If
                        line = ""
                    End If
                Case "bootloader"
                    If b = AscW("p") Then
                        image = New FileStream(args(1), FileMode.Create)
                        mode = "programming"
                        port.Write(">")
                    End If
                Case "programming"
                    image.WriteByte(CByte(b))
                    image.Flush()
                    port.Write(New Byte() {CByte(b)}, 0, 1)
            End Select
        Loop
    End Sub

End Module
