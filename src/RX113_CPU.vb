''' <summary>
''' The firmware image of the radio's RX113 CPU, read from a Motorola S-record (.mot) file.
''' </summary>
Public Class RX113_CPU
    ''' <summary>
    ''' Byte values by address.
    ''' </summary>
    Private memory As New Dictionary(Of Long, Byte)

    ''' <summary>
    ''' Reads the S1/S2/S3 data records into memory. S0, S5/S6 and S7/S8/S9 records are accepted
    ''' and skipped. Returns False for an unreadable file, a line that is not a record, a wrong
    ''' byte count or checksum, or a file with no data record.
    ''' </summary>
    Public Function OpenBinFile(fileName As String) As Boolean
        ' Address bytes for S0 to S9. S4 is not a record type.
        Dim adrLen() As Integer = {2, 2, 3, 4, 0, 2, 3, 4, 3, 2}
        Dim image As New Dictionary(Of Long, Byte)
        Dim dataRecords As Integer = 0
        Dim lines() As String
        Try
            lines = IO.File.ReadAllLines(fileName)
        Catch ex As Exception
            Return False
        End Try
        For Each line As String In lines
            line = line.Trim()
            If Not System.Text.RegularExpressions.Regex.IsMatch(line, "^S[0-35-9]([0-9A-Fa-f]{2})+$") Then
                Return False
            End If
            ' bytes(0) is the count of the bytes after it: address, data and checksum.
            Dim bytes(line.Length \ 2 - 2) As Byte
            Dim sum As Integer = 0
            For i = 0 To bytes.Length - 1
                bytes(i) = Convert.ToByte(line.Substring(2 + i * 2, 2), 16)
                sum += bytes(i)
            Next
            Dim type As Integer = Val(line.Substring(1, 1))
            If bytes(0) <> bytes.Length - 1 OrElse bytes.Length < adrLen(type) + 2 OrElse (sum And &HFF) <> &HFF Then
                Return False
            End If
            If type >= 1 AndAlso type <= 3 Then
                Dim adr As Long = 0
                For i = 1 To adrLen(type)
                    adr = adr * 256 + bytes(i)
                Next
                For i = adrLen(type) + 1 To bytes.Length - 2
                    image(adr + i - adrLen(type) - 1) = bytes(i)
                Next
                dataRecords += 1
            End If
        Next
        If dataRecords = 0 Then
            Return False
        End If
        memory = image
        Return True
    End Function
End Class
