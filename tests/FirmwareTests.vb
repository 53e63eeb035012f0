''' <summary>
''' Feeds small S-record files to RX113_CPU.OpenBinFile, directly and through the form's mot file
''' button, and checks which files are accepted and which refused.
''' </summary>
Public Class FirmwareTests
    Private Const Header As String = "S00600004844521B"
    Private Const Data As String = "S1130000285F245F2212226A000424290008237C2A"
    Private Const Data32 As String = "S30800001000AABBCCB6"
    Private Const Ending As String = "S9030000FC"

    Private Function MotFile(ParamArray lines() As String) As String
        Dim path = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(path, lines)
        Return path
    End Function

    ''' <summary>The service button "mot file", shown as in service mode.</summary>
    Private Function OpenFromButton(f As Form1, path As String) As Boolean
        f.btnOpenMOT.Visible = True
        ' Answers the open dialog with path; the flash button's state is then taken as the result.
        WithDialog(Sub() f.btnOpenMOT.PerformClick(), ChooseFile(path))
        Return f.btnFlash.Enabled
    End Function

    <Fact>
    Public Sub ValidFileEnablesFlashButtonAndBadChecksumDisablesIt()
        Dim f = StartForm()
        Dim good = MotFile(Header, Data, Data32, Ending)
        Assert.True(OpenFromButton(f, good))
        Assert.Equal(good, f.txtMOT.Text)
        ' Replacing 2A changes only the last byte, so the checksum fails and the path box is
        ' cleared.
        Assert.False(OpenFromButton(f, MotFile(Header, Data.Replace("2A", "2B"), Ending)))
        Assert.Equal("", f.txtMOT.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub BadLinesCountsAndFilesAreRefused()
        Dim cpu As New RX113_CPU
        ' Each of these is refused: a count with its checksum byte gone, a non-record line, an S4
        ' record, a count one short, no data record, a missing file.
        Assert.False(cpu.OpenBinFile(MotFile(Header, "S1130000285F245F2212226A000424290008237C", Ending)))
        Assert.False(cpu.OpenBinFile(MotFile(Header, Data, "hello", Ending)))
        Assert.False(cpu.OpenBinFile(MotFile(Header, "S4030000FC", Data)))
        Assert.False(cpu.OpenBinFile(MotFile(Header, "S1120000285F245F2212226A000424290008237C2B")))
        Assert.False(cpu.OpenBinFile(MotFile(Header, Ending)))
        Assert.False(cpu.OpenBinFile(IO.Path.Combine(IO.Path.GetTempPath(), "missing.mot")))
        ' Lowercase hex digits are accepted, and no S0 header is needed.
        Assert.True(cpu.OpenBinFile(MotFile(Data.ToLower().Replace("s", "S"), Ending)))
    End Sub
End Class
