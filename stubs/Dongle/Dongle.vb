' Stand-in for the XBee 802.15.4 dongle, a device this machine lacks. It serves one end of a socat
' pseudo-terminal pair and answers what Form1 sends, as the dongle does: "+++" and "ATCN" get OK,
' "ATND" gets the nodes of a node table file.
' Usage: mono Dongle.exe <pty end> <node table>
Module Dongle

    Sub Main(ByVal args As String())
        Using port As New IO.FileStream(args(0), IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
            Console.WriteLine("Dongle stand-in serving " & args(0))
            Dim command As String = ""
            Dim buffer(255) As Byte
            Do
                For Each c As Char In Text.Encoding.ASCII.GetString(buffer, 0, port.Read(buffer, 0, buffer.Length))
                    If c <> vbCr AndAlso c <> vbLf Then command &= c
                    ' A command ends at its CR, except "+++", which has none.
                    If c = vbCr OrElse command = "+++" Then
                        Reply(port, Answer(command, args(1)))
                        command = ""
                    End If
                Next
            Loop
        End Using
    End Sub

    ' The node table: a node a line, "MY SH SL DB", then NI (a single space, the dongle's default, when
    ' none is given); blank lines and lines that start with # are skipped. For each node, its fields
    ' each end in a CR, then an empty line; one closing CR ends the list.
    Private Function Answer(ByVal command As String, ByVal table As String) As String
        Select Case command
            Case "+++", "ATCN"
                Return "OK" & vbCr
            Case "ATND"
                Dim reply As String = ""
                For Each line As String In IO.File.ReadAllLines(table)
                    If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
                    Dim fields As String() = line.Split(New Char() {" "c}, 5, StringSplitOptions.RemoveEmptyEntries)
                    reply &= String.Join(vbCr, fields.Take(4)) & vbCr & If(fields.Length > 4, fields(4), " ") & vbCr & vbCr
                Next
                Return reply & vbCr
        End Select
        Return ""
    End Function

    Private Sub Reply(ByVal port As IO.Stream, ByVal data As String)
        Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(data)
        port.Write(bytes, 0, bytes.Length)
        port.Flush()
    End Sub
End Module
