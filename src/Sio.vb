Imports System.IO.Ports

Module Sio
    Public COMM As String
    Public BAUD_RATE As Integer

    Private port As SerialPort

    ''' <summary>
    ''' Sends msg and CR LF, and returns the reply line without its CR LF. The port is opened by
    ''' the first call and stays open until SioClose. "" when the port can't be opened or no whole
    ''' line comes within timeout milliseconds.
    ''' </summary>
    Public Function SioSendData(msg As String, timeout As Integer) As String
        Dim reply As String = ""
        Dim deadline As Date = Now.AddMilliseconds(timeout)
        Try
            If port Is Nothing OrElse Not port.IsOpen Then
                port = New SerialPort(COMM, BAUD_RATE, Parity.None, 8, StopBits.One)
                port.Handshake = Handshake.None
                port.Open()
            End If
            port.DiscardInBuffer()
            port.Write(msg & vbCrLf)
            Do
                If port.BytesToRead > 0 Then
                    reply &= port.ReadExisting()
                End If
                If reply.Contains(vbCrLf) Then
                    Return reply.Substring(0, reply.IndexOf(vbCrLf))
                End If
                Threading.Thread.Sleep(1)
            Loop While Now < deadline
        Catch ex As Exception
        End Try
        Return ""
    End Function

    Public Sub SioClose()
        If port IsNot Nothing AndAlso port.IsOpen Then
            port.Close()
        End If
    End Sub
End Module
