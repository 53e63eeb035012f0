''' <summary>
''' Checks the .D5E file end to end: Save writes a fixed series of KEY:value lines of hex digits,
''' read back here through Shift JIS and compared field by field, and Open loads such a file into a
''' fresh form. Expected text fields are built by Code from Shift JIS bytes.
''' </summary>
Public Class FileTests
    Private Function NewFile() As String
        ' A new unique path in the temp folder, so no file from an earlier run is found there.
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".D5E")
    End Function

    ''' <summary>value in the file's code: each character's Shift JIS code, low byte first.</summary>
    Private Function Code(value As String, digits As Integer) As String
        Dim sjis = Text.Encoding.GetEncoding("shift_jis")
        Dim result = ""
        For Each c In value
            Dim b = sjis.GetBytes(c)
            ' Worked example: A is the single byte 41, written 4100; a two-byte character has its
            ' bytes swapped, low byte first.
            result &= If(b.Length = 2, b(1).ToString("X2") & b(0).ToString("X2"), b(0).ToString("X2") & "00")
        Next
        Return result.PadRight(digits, "0"c)
    End Function

    <Fact>
    Public Sub SaveWritesEveryLineWithTheFormsValues()
        Dim f = StartForm()
        Setting(f, "スケルチ").SelectedItem = "7"
        Setting(f, "自局ID").SelectedItem = "010"
        f.txtOpening.Text = "Open 無線"
        f.chkEnableNameEdit.Checked = True
        f.dgv(3, 1).Value = "CH名"
        f.dgv(0, 0).Value = "300"
        f.dgvScr(0, 0).Value = "1000"
        f.dgv2(0, 199).Value = "ABCDE班"
        Dim path = NewFile()
        Assert.Null(Save(f, path))
        Assert.Contains(path, f.Text)

        Dim bytes = IO.File.ReadAllBytes(path)
        ' Only ASCII bytes: Japanese text is stored as hex digits, not as characters.
        Assert.True(bytes.All(Function(b) b < 128))
        Dim content = Text.Encoding.GetEncoding("shift_jis").GetString(bytes)
        Assert.EndsWith(vbCrLf, content)
        Dim lines = content.Substring(0, content.Length - 2).Split({vbCrLf}, StringSplitOptions.None)
        Dim keys As New List(Of String) From {"START", "SETTINGS", "SETTINGS22", "EXT_SETMODE", "OPENING", "SMS0", "SMS1", "SMS2", "SMS3"}
        keys.AddRange(Enumerable.Range(1, 97).Select(Function(i) "CH_NAME_" & i.ToString("00")))
        keys.AddRange({"UC_SCR_POW", "SCR_CODE"})
        keys.AddRange(Enumerable.Range(1, 200).Select(Function(i) "ID_NAME_" & i.ToString("000")))
        keys.Add("END")
        ' The order is fixed: 9 header lines, 97 channel names, 2 channel lines, 200 ID names,
        ' then END.
        Assert.Equal(keys, lines.Select(Function(l) l.Split(":"c)(0)))
        Dim saved = lines.ToDictionary(Function(l) l.Split(":"c)(0), Function(l) l.Split(":"c)(1))
        Assert.Equal("DP50EH", saved("START"))
        Assert.Equal(384, saved("SETTINGS").Length)
        Assert.Equal("07", saved("SETTINGS").Substring(70 * 2, 2))
        ' ID 010 is 10, hex 000A, written low byte first as 0A00.
        Assert.Equal("0A00", saved("SETTINGS22").Substring(12, 4))
        Assert.Equal("00", saved("EXT_SETMODE"))
        Assert.Equal(Code("Open 無線", 128), saved("OPENING"))
        Assert.Equal(Code(f.txtSMS0.Text, 128), saved("SMS0"))
        Assert.Equal(Code("", 32), saved("CH_NAME_01"))
        Assert.Equal(Code("CH名", 32), saved("CH_NAME_02"))
        ' Channel 1's 300 is hex 012C, so the line starts with 2C01.
        Assert.Equal("2C010003" & "00000003", saved("UC_SCR_POW").Substring(0, 16))
        Assert.Equal(97 * 8, saved("UC_SCR_POW").Length)
        ' 1000 is hex 03E8, written E803.
        Assert.Equal("E803" & "3E21", saved("SCR_CODE").Substring(0, 8))
        ' The six-character name is expected as two 16-digit halves: its first four characters,
        ' then the rest padded with zeros.
        Assert.Equal(Code("ABCD", 16) & Code("E班", 16), saved("ID_NAME_200"))
        Assert.Equal("", saved("END"))
        f.Close()
    End Sub

    <Fact>
    Public Sub OpenBringsASavedFileBackAndIgnoresOutOfRangeLines()
        Dim a = StartForm()
        EditEverything(a, True)
        Dim path = NewFile()
        Save(a, path)
        ' Appends a channel past 97, ID 000 and an unknown key; Open must ignore all three and
        ' still match the saved form.
        IO.File.AppendAllText(path, "CH_NAME_98:41004200000000000000000000000000" & vbCrLf & "ID_NAME_000:4100420000000000000000000000000000000000000000000000000000000000" & vbCrLf & "COLOR:RED" & vbCrLf)

        Dim b = StartForm()
        b.chkEnableNameEdit.Checked = True
        Assert.Null(Open(b, path))
        Assert.Equal(Snapshot(a, True), Snapshot(b, True))
        Assert.Contains(path, b.Text)

        Dim before = Snapshot(b, True)
        Dim title = b.Text
        ' A path with no file gives an ERROR message and leaves the form and its title as they
        ' were.
        Assert.Contains("ERROR", Open(b, NewFile()))
        Assert.Equal(before, Snapshot(b, True))
        Assert.Equal(title, b.Text)
        a.Close()
        b.Close()
    End Sub
End Class
