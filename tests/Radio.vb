''' <summary>
''' A port linked by socat at a name that Mono lists as a serial port, with the radio stand-in at
''' the far end, or with nothing answering. A request named unanswered never reaches the stand-in.
''' </summary>
Public Class Radio
    Implements IDisposable

    Public ReadOnly Port As String
    Public ReadOnly MemoryFile As String = IO.Path.GetTempFileName()
    Private ReadOnly socat As Process

    Public Sub New(port As String, Optional answering As Boolean = True, Optional unanswered As String = Nothing)
        Me.Port = port
        IO.File.Delete(MemoryFile)
        Dim stub = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RadioStub.exe")
        Dim farEnd = If(answering, "EXEC:""mono " & stub & " " & MemoryFile & """", "pty,raw,echo=0")
        If unanswered IsNot Nothing Then farEnd = "SYSTEM:""sed -u s/^" & unanswered & "/-/ | mono " & stub & " " & MemoryFile & """"
        socat = Process.Start("socat", "pty,link=" & port & ",raw,echo=0 " & farEnd)
        Dim deadline = Now.AddSeconds(20)
        While Not (IO.File.Exists(port) AndAlso (IO.File.Exists(MemoryFile) OrElse Not answering)) AndAlso Now < deadline
            Threading.Thread.Sleep(50)
        End While
    End Sub

    Public Function Memory(address As Integer, count As Integer) As String
        Return BitConverter.ToString(IO.File.ReadAllBytes(MemoryFile), address, count).Replace("-", "")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        socat.Kill()
        socat.WaitForExit()
        IO.File.Delete(Port)
    End Sub
End Class
