Imports System.IO.Ports
Public Class Form1
    Dim ResponseString As String 'string to contain response from Dongle
    'variable for testing conditions
    Dim TestString As String
    'sleep declaration
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Populate COM Ports detected on system
        Dim intCounter As Integer
        For intCounter = 0 To My.Computer.Ports.SerialPortNames.Count - 1
            SerialPortComboBox1.Items.Add(My.Computer.Ports.SerialPortNames(intCounter))
        Next

        If SerialPortComboBox1.SelectedItem = 0 Then
            Button1.Enabled = False
        End If

    End Sub
    Private Sub SerialPortComboBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SerialPortComboBox1.Click
        Dim intCounter As Integer
        Dim chosenPort As Object = SerialPortComboBox1.SelectedItem

        ' The list is rebuilt on every click, so ports added since the form loaded appear; the
        ' chosen port stays chosen if it is still there.
        SerialPortComboBox1.Items.Clear()
        For intCounter = 0 To My.Computer.Ports.SerialPortNames.Count - 1
            SerialPortComboBox1.Items.Add(My.Computer.Ports.SerialPortNames(intCounter))
        Next

        If SerialPortComboBox1.SelectedIndex = 0 Then
            Button1.Enabled = False
        Else
            Button1.Enabled = True
        End If
        SerialPortComboBox1.SelectedItem = chosenPort
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Error paths set the colour to red, so it is reset for each new run.
        Message.ForeColor = Color.Black
        'Clear Number of Nodes and Terminal for new Node Discovery
        NumNodes.Clear()
        NodeTextBox1.Clear()
        TerminalTextBox.Clear()


        ' PortName cannot be changed on an open port, so the port is closed before the settings
        ' are applied.
        If SerialPort1.IsOpen = True Then SerialPort1.Close() 'Close Serial port if it's already open

        Try
            'Set Com port settings and open it
            With SerialPort1
                .PortName = SerialPortComboBox1.Text
                .BaudRate = 19200
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
            End With

            SerialPort1.Open()
            Message.Text = SerialPortComboBox1.Text & " connected."


        Catch ex As Exception
            Message.ForeColor = Color.Red
            Message.Text = SerialPortComboBox1.Text & " Serial Port won't Open"
            Exit Sub
        End Try


        'Start Node discover process

        'Command to Node Dongle to enter Command Mode and check for acknowledgment
        TerminalTextBox.Text = TerminalTextBox.Text & String.Concat("Discover Nodes ", Convert.ToString(TimeOfDay), vbCrLf)
        SerialPort1.Write("+++")
        TerminalTextBox.Text = TerminalTextBox.Text & "+++"

        Call Me.Refresh()
        ' Sleep blocks the UI thread, which is why Refresh runs first to show the log and status.
        ' ReadExisting returns only what has already arrived, so the wait must cover the dongle's
        ' reply time.
        Sleep(1500)

        'Response is OK if it worked, NOK if not
        ResponseString = Strings.Left(SerialPort1.ReadExisting, 2)
        TerminalTextBox.Text = TerminalTextBox.Text & ResponseString & vbCrLf

        ' Only the first two characters are compared, so text after "OK" is ignored.
        If ResponseString = "OK" Then
            Message.Text = "AT Command Mode"
            Call Me.Refresh()

        Else
            Message.ForeColor = Color.Red
            Message.Text = "Won't Go into AT command mode"
            ' The port stays open here and is closed by the next click.
            Exit Sub
        End If


        'Sends ND command to XBee Node Dongle and checks for results
        'ND returns list of Nodes in range sorted in increasing SL address:
        'SL,MY,NI,D N,RSSI,DB[<CR>]
        SerialPort1.Write("ATND" & vbCrLf)
        TerminalTextBox.Text = TerminalTextBox.Text & String.Concat("ATND", vbCrLf)
        Message.Text = "Sent ND command, waiting for response..."

        Call Me.Refresh()
        Sleep(5000)        'Wait for Serial buffer to get full


        ' A single read after the fixed wait; anything arriving later is not seen. An empty read
        ' falls to the Else branch, where crCount = 0 gives CInt(-1 / 6) = 0 nodes.
        ResponseString = SerialPort1.ReadExisting


        'Figure out number of nodes discovered
        If ResponseString = vbCr Then
            TerminalTextBox.Text = TerminalTextBox.Text & "No Nodes Found"
            Message.Text = "No Nodes Found"
            NumNodes.Text = 0
        Else

            TerminalTextBox.Text = TerminalTextBox.Text & ResponseString.Replace(vbCr, vbCrLf) & vbCrLf
            Call Me.Refresh()

            Dim crCount As Integer
            Dim i As Integer
            crCount = 0

            For i = 0 To ResponseString.Count - 1

                If ResponseString.ElementAt(i) = vbCr Then crCount = crCount + 1
            Next
            ' The count assumes six CR-terminated fields per node plus one closing CR, e.g. 13 CRs
            ' give (13 - 1) / 6 = 2 nodes. CInt rounds rather than truncates, so 10 CRs give 1.5,
            ' which becomes 2.
            Dim Nodes As Integer

            'display number of nodes
            Nodes = CInt((crCount - 1) / 6)

            NumNodes.Text = Nodes
            Dim crloc As Integer 'location of next carriage return
            Dim fieldEnd As Integer 'location of the carriage return that ends the field
            crloc = 0
            Dim NodeSerial As String
            For i = 1 To Nodes
                NodeTextBox1.Text = NodeTextBox1.Text & Convert.ToString(i) & vbTab

                Call Me.Refresh()

                'Begin reading node info and displaying it in the Terminal textbox
                'Get serial Number
                crloc = ResponseString.IndexOfAny(vbCr, crloc) + 1
                ' The search begins after the first CR, so the serial shown is the second field of
                ' each record.
                fieldEnd = ResponseString.IndexOfAny(vbCr, crloc)
                NodeSerial = ResponseString.Substring(crloc, fieldEnd - crloc)
                ' Short serials are zero-filled to eight characters, e.g. "1A2B" becomes
                ' "00001A2B".
                NodeSerial = NodeSerial.PadLeft(8, "0")
                NodeTextBox1.ForeColor = Color.DarkRed
                NodeTextBox1.Text = NodeTextBox1.Text & NodeSerial
                Call Me.Refresh()

                'Get Node Name
                crloc = fieldEnd + 1
                fieldEnd = ResponseString.IndexOfAny(vbCr, crloc)
                NodeTextBox1.Text = NodeTextBox1.Text & ResponseString.Substring(crloc, fieldEnd - crloc)
                'Add Carriage return
                NodeTextBox1.Text = NodeTextBox1.Text & vbCrLf
                Call Me.Refresh()

                'Skip until next node is read
                crloc = ResponseString.IndexOfAny(vbCr, crloc) + 1
                ' These offsets depend on the fixed record layout; any change in the response
                ' format misaligns every later node.
                crloc = ResponseString.IndexOfAny(vbCr, crloc) + 4
            Next


            'Command to Node Dongle to Exit Command Mode and check for acknowledgment
            SerialPort1.Write("ATCN" & vbCrLf)
            TerminalTextBox.Text = TerminalTextBox.Text & String.Concat("ATCN", vbCrLf)
            Call Me.Refresh()

            Sleep(1500)

            'Response is OK if it worked, NOK if not
            ResponseString = Strings.Left(SerialPort1.ReadExisting, 2)
            TerminalTextBox.Text = TerminalTextBox.Text & ResponseString & vbCrLf
            Call Me.Refresh()

            If ResponseString = "OK" Then
                Message.Text = "Exit Command Mode"

            Else
                Message.ForeColor = Color.Red
                Message.Text = "Exit Command Mode error"
                Exit Sub
            End If

            'Declare Var String
            TestString = ResponseString.ElementAt(0)

        End If


    End Sub


    Private Sub TerminalTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TerminalTextBox.TextChanged
        'Scroll textbox to end always

        TerminalTextBox.SelectionStart = TerminalTextBox.TextLength
        TerminalTextBox.ScrollToCaret()
        TerminalTextBox.Focus()
    End Sub

    Private Sub NodeTextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NodeTextBox1.TextChanged
        'Scroll textbox to end always

        NodeTextBox1.SelectionStart = NodeTextBox1.TextLength
        NodeTextBox1.ScrollToCaret()
        NodeTextBox1.Focus()
    End Sub
End Class
