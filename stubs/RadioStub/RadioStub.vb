' Stand-in for the radio at the far end of the serial cable. Its standard input and output are
' the cable (socat joins them to a pty). It keeps the radio's 16 KiB memory, 0000-3FFF, in the
' file named on its command line: created erased (all FF) when absent, saved after each write.
' Each request is a line ending in CR LF and gets a reply line ending in CR LF:
'   AL             OK
'   AL~FaaaaR      the 64 bytes from aaaa, as 128 hex digits
'   AL~FaaaaM      the 256 bytes from aaaa, as 512 hex digits
'   AL~FaaaaWdd..  stores the bytes dd.. from aaaa, OK
'   AL~RESET       OK
' Anything else gets no reply.
Module RadioStub
    Private memory(&H3FFF) As Byte

    Sub Main(args As String())
        Dim fileName As String = args(0)
        If IO.File.Exists(fileName) Then
            memory = IO.File.ReadAllBytes(fileName)
        Else
            For i = 0 To memory.Length - 1
                memory(i) = &HFF
            Next
            IO.File.WriteAllBytes(fileName, memory)
        End If
        Dim cable As New IO.StreamReader(Console.OpenStandardInput(), Text.Encoding.ASCII)
        Dim answer As New IO.StreamWriter(Console.OpenStandardOutput(), Text.Encoding.ASCII) With {.AutoFlush = True}
        Dim request As String = cable.ReadLine()
        While request IsNot Nothing
            Dim reply As String = Respond(request, fileName)
            If reply IsNot Nothing Then
                answer.Write(reply & vbCrLf)
            End If
            request = cable.ReadLine()
        End While
    End Sub

    Private Function Respond(request As String, fileName As String) As String
        If request = "AL" OrElse request = "AL~RESET" Then
            Return "OK"
        End If
        Dim m = Text.RegularExpressions.Regex.Match(request, "^AL~F([0-9A-F]{4})(R|M|W((?:[0-9A-F]{2})+))$")
        If Not m.Success Then
            Return Nothing
        End If
        Dim adr As Integer = Convert.ToInt32(m.Groups(1).Value, 16)
        Dim data As String = m.Groups(3).Value
        Dim count As Integer = If(m.Groups(2).Value = "R", 64, If(m.Groups(2).Value = "M", 256, data.Length \ 2))
        If adr + count > memory.Length Then
            Return Nothing
        End If
        If data = "" Then
            Return BitConverter.ToString(memory, adr, count).Replace("-", "")
        End If
        For i = 0 To count - 1
            memory(adr + i) = Convert.ToByte(data.Substring(i * 2, 2), 16)
        Next
        IO.File.WriteAllBytes(fileName, memory)
        Return "OK"
    End Function
End Module
