' Tests through the real Form1, with the stand-ins from stubs/: a socat pseudo-terminal pair with one
' end linked under /dev, where Form1 lists it, and the dongle stand-in serving the other end.
' Run as the README says: as root, under Xvfb, with stubs/with-stubs.sh.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so every test gets a
    ''' fresh form, port link and dongle end.
    ''' </summary>
    Private ReadOnly form As New Form1()
    Private ReadOnly started As New List(Of Process)
    Private ReadOnly port As String = "/dev/ttyUSB9"
    Private ReadOnly dongleEnd As String = Path.GetTempFileName()
    Private ReadOnly here As String = AppDomain.CurrentDomain.BaseDirectory

    ' Plugs a port in at Me.port; with a node table, the dongle stand-in answers behind it.
    Private Sub Plug(Optional ByVal table As String = Nothing)
        ' GetTempFileName has already created this file, so it is deleted first to let socat make
        ' its link here and to keep the wait below from ending early.
        File.Delete(dongleEnd)
        started.Add(Process.Start("socat", $"pty,raw,echo=0,link={port} pty,raw,echo=0,link={dongleEnd}"))
        ' AndAlso binds tighter than OrElse, so the wait ends once both links exist or socat has
        ' exited; there is no timeout.
        Do Until File.Exists(port) AndAlso File.Exists(dongleEnd) OrElse started.Last().HasExited
            Threading.Thread.Sleep(50)
        Loop
        If table Is Nothing Then Return
        Dim dongle As New ProcessStartInfo("mono", $"{Path.Combine(here, "Dongle.exe")} {dongleEnd} {table}") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        started.Add(Process.Start(dongle))
        started.Last().StandardOutput.ReadLine()
    End Sub

    ' What a click on the port list does: Control.OnClick raises its Click event.
    Private Sub ClickPortList()
        ' OnClick is protected, so it is reached by reflection.
        GetType(Windows.Forms.Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.SerialPortComboBox1, {EventArgs.Empty})
    End Sub

    Private Sub Discover(ByVal table As String)
        Plug(table)
        form.Show()
        ClickPortList()
        ' The port is listed only after the click above, so it can be selected only after it.
        form.SerialPortComboBox1.SelectedItem = port
        form.Button1.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        For Each p As Process In started
            Try
                ' Kill throws InvalidOperationException on a process that has already ended.
                p.Kill()
            Catch ex As InvalidOperationException ' it has ended by itself already
            End Try
            ' Waiting lets socat end before its links are deleted below.
            p.WaitForExit()
        Next
        File.Delete(port)
        File.Delete(dongleEnd)
    End Sub

    <Fact>
    Public Sub StartListsTheSystemsPortsWithDiscoverDisabled()
        form.Show()
        Assert.Equal("Node Discover Utility 1.0", form.Text)
        Assert.NotNull(form.Icon)
        Assert.NotNull(form.PictureBox1.Image)
        ' Items must match the system's ports in the same order.
        Assert.Equal(IO.Ports.SerialPort.GetPortNames(), form.SerialPortComboBox1.Items.Cast(Of String)())
        Assert.False(form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub ClickOnThePortListAddsNewPortsAndEnablesDiscover()
        form.Show()
        Plug()
        ' A port plugged in after Show stays unlisted until the list is clicked.
        Assert.DoesNotContain(port, form.SerialPortComboBox1.Items.Cast(Of String)())
        ClickPortList()
        Assert.Contains(port, form.SerialPortComboBox1.Items.Cast(Of String)())
        Assert.True(form.Button1.Enabled)
    End Sub

    <Fact>
    Public Sub DiscoverListsEachNodesSerialNumberAndLogsEveryCommand()
        ' The path climbs from the build output folder to stubs/.
        Discover(Path.Combine(here, "../../../../stubs/nodes.txt"))
        Assert.Equal("3", form.NumNodes.Text)
        Assert.Equal("1" & vbTab & "0013A20040522BAA" & vbCrLf & "2" & vbTab & "0013A2004052A1C3" & vbCrLf & "3" & vbTab & "0013A20040649D07" & vbCrLf, form.NodeTextBox1.Text)
        Assert.Equal("Exit Command Mode", form.Message.Text)
        Dim log As String = form.TerminalTextBox.Text
        ' Cut just before the first "28", the log must end with the opening exchange and the first
        ' node's first fields, each on its own line.
        Assert.EndsWith("+++OK" & vbCrLf & "ATND" & vbCrLf & "1234" & vbCrLf & "13A200" & vbCrLf & "40522BAA" & vbCrLf, log.Substring(0, log.IndexOf("28")))
        ' The last node has no NI, so its line holds the default single space, followed by the
        ' closing empty lines, then ATCN and its OK.
        Assert.EndsWith("40649D07" & vbCrLf & "45" & vbCrLf & " " & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "ATCN" & vbCrLf & "OK" & vbCrLf, log)
        ' Both boxes keep their caret at the end of their text.
        Assert.Equal(log.Length, form.TerminalTextBox.SelectionStart)
        Assert.Equal(form.NodeTextBox1.TextLength, form.NodeTextBox1.SelectionStart)
    End Sub

    <Fact>
    Public Sub DiscoverWithNoPortChosenSaysThePortWontOpen()
        form.Show()
        ClickPortList()
        form.Button1.PerformClick()
        Assert.Equal(" Serial Port won't Open", form.Message.Text)
        Assert.Equal(Color.Red, form.Message.ForeColor)
    End Sub

    <Fact>
    Public Sub DiscoverWithNothingBehindThePortSaysNoCommandMode()
        Discover(Nothing)
        Assert.Equal("Won't Go into AT command mode", form.Message.Text)
        Assert.Equal(Color.Red, form.Message.ForeColor)
    End Sub

    <Fact>
    Public Sub DiscoverWithNoNodesInRangeSaysNoNodesFound()
        ' GetTempFileName gives an empty file, so ATND gets only the closing CR.
        Dim table As String = Path.GetTempFileName()
        Discover(table)
        File.Delete(table)
        Assert.Equal("No Nodes Found", form.Message.Text)
        Assert.Equal("0", form.NumNodes.Text)
    End Sub
End Class
