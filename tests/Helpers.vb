<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A serial line from socat whose program end is PortName, with the device stand-in from stubs/ on
''' its other end when asked for; both are ended by process id on Dispose.
''' </summary>
Class SerialLine
    Implements IDisposable

    Public Const PortName As String = "/dev/ttyUSB50"
    Public ReadOnly ImagePath As String = Path.GetTempFileName()
    Public ReadOnly DeviceEnd As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
    Private ReadOnly started As New List(Of Process)

    Sub New(withDevice As Boolean)
        Start("socat", $"pty,raw,echo=0,link={PortName} pty,raw,echo=0,link={DeviceEnd}")
        Do Until File.Exists(PortName) AndAlso File.Exists(DeviceEnd)
            Threading.Thread.Sleep(50)
        Loop
        If withDevice Then
            Start("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Device.exe")}"" {DeviceEnd} {ImagePath}")
            Threading.Thread.Sleep(1000)
        End If
    End Sub

    Private Sub Start(program As String, arguments As String)
        started.Add(Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False}))
    End Sub

    ''' <summary>Ends the device stand-in, so that nothing answers any more.</summary>
    Sub EndDevice()
        started(1).Kill()
        started(1).WaitForExit()
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        For Each p In Enumerable.Reverse(started)
            If Not p.HasExited Then p.Kill() : p.WaitForExit()
        Next
    End Sub
End Class

Module Helpers

    ''' <summary>Form1 as My.Application creates it for the start, shown.</summary>
    Function MainForm() As Bootloader.Form1
        Dim app As New Bootloader.My.MyApplication()
        Dim flags = BindingFlags.Instance Or BindingFlags.NonPublic
        GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim form = CType(app.GetType().GetProperty("MainForm", flags).GetValue(app), Bootloader.Form1)
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Starts a timer that waits for the next modal form (a file dialog or a message box), hands it
    ''' to answer and stops.
    ''' </summary>
    Sub Answer(answer As Action(Of Form))
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                If dialog Is Nothing Then Return
                timer.Stop()
                answer(dialog)
            End Sub
        timer.Start()
    End Sub

    ''' <summary>Clicks Open File and picks fileName in the dialog, or cancels it for Nothing.</summary>
    Sub OpenFile(form As Bootloader.Form1, fileName As String)
        Answer(Sub(dialog)
                   Dim controls = dialog.Controls.Cast(Of Control)()
                   If fileName Is Nothing Then
                       controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick()
                       Return
                   End If
                   controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                   controls.OfType(Of Button)().First(Function(b) b.Text = "Open").PerformClick()
               End Sub)
        form.Button1.PerformClick()
    End Sub

    ''' <summary>Opens a new file with content, connects to the serial line's port and returns the file's name.</summary>
    Function Connect(form As Bootloader.Form1, content As String) As String
        Dim fileName = NewFile(content)
        OpenFile(form, fileName)
        form.ComboPorts.Text = SerialLine.PortName
        form.btnConnect.PerformClick()
        Return fileName
    End Function

    ''' <summary>Waits for the next message box, records its text and closes it.</summary>
    Function AnswerMessage() As Func(Of String)
        Dim text As String = Nothing
        Answer(Sub(box)
                   text = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box)
                   box.Close()
               End Sub)
        Return Function() text
    End Function

    ''' <summary>The texts of the three step labels, in order.</summary>
    Function Steps(form As Bootloader.Form1) As String()
        Return {form.Label5.Text, form.Label6.Text, form.Label7.Text}
    End Function

    Function NewFile(content As String) As String
        Dim fileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".upd")
        File.WriteAllText(fileName, content)
        Return fileName
    End Function
End Module
