''' <summary>
''' Drives the channel grid and the form's check boxes as a user would, then reads whole grid
''' columns or saved lines back to check that a choice spreads to all channels or stays in one cell,
''' and that each box sets its set-mode combo, the enabled rows, the saved values and the grid's
''' width.
''' </summary>
Public Class EditTests
    ''' <summary>Picks value from the drop-down list of a channel cell, as a user does.</summary>
    Private Sub Choose(f As Form1, column As Integer, row As Integer, value As String)
        ' Selecting the cell and opening its editor makes EditingControl the cell's ComboBox.
        f.dgv.CurrentCell = f.dgv(column, row)
        f.dgv.BeginEdit(True)
        Dim list = CType(f.dgv.EditingControl, ComboBox)
        list.DroppedDown = True
        list.SelectedItem = value
        list.DroppedDown = False
        ' Lets pending window messages run before the caller reads the grid.
        Application.DoEvents()
    End Sub

    Private Function Column(f As Form1, index As Integer) As String()
        ' One string per row of the given column; the grid has 97 rows.
        Return Enumerable.Range(0, 97).Select(Function(i) CStr(f.dgv(index, i).Value)).ToArray()
    End Function

    Private Function Expected(value As String, fixedRows As IEnumerable(Of Integer), fixedValue As String) As String()
        Return Enumerable.Range(0, 97).Select(Function(i) If(fixedRows.Contains(i), fixedValue, value)).ToArray()
    End Function

    <Fact>
    Public Sub ValueChosenWithItsBoxCheckedGoesToAllChannels()
        Dim f = StartForm()
        f.chkUCall.Checked = True
        Choose(f, 0, 3, "123")
        Assert.Equal(Expected("123", {14}, "オフ"), Column(f, 0))
        f.chkSCRall.Checked = True
        Choose(f, 1, 0, "ID 7")
        Assert.Equal(Expected("ID 7", {14}, "オフ"), Column(f, 1))
        Choose(f, 2, 5, "1W")
        ' The power box starts checked, so 1W reaches every row except 82 to 96, which keep 受信のみ.
        Assert.Equal(Expected("1W", Enumerable.Range(82, 15), "受信のみ"), Column(f, 2))

        ' With the box cleared, a choice changes only its own cell: row 2 becomes 200 and the rest
        ' keep 123.
        f.chkUCall.Checked = False
        Choose(f, 0, 2, "200")
        Dim one = Expected("123", {14}, "オフ")
        one(2) = "200"
        Assert.Equal(one, Column(f, 0))
        f.Close()
    End Sub

    <Fact>
    Public Sub PowerBoxSetsThePowerSettingThatSaveCarries()
        Dim f = StartForm()
        f.chkPOWall.Checked = False
        Assert.Equal("送信出力CH個別", PowSeparate(f).SelectedItem)
        ' Byte 34 of SETTINGS starts at hex digit 68: 01 with power set per channel, 00 with one
        ' power for all.
        Assert.Equal("01", SavedLine(f, "SETTINGS").Substring(34 * 2, 2))
        f.chkPOWall.Checked = True
        Assert.Equal("送信出力一括", PowSeparate(f).SelectedItem)
        Assert.Equal("00", SavedLine(f, "SETTINGS").Substring(34 * 2, 2))
        f.Close()
    End Sub

    <Fact>
    Public Sub ExtendedSetModeEnablesItsRowsAndIsSaved()
        Dim f = StartForm()
        Dim rows = {"温度表示", "低温警報", "高温警報", "3Gセンサーの動作", "検出方向", "傾斜判定角度", "衝撃判定強度", "傾斜判定時間", "警報音のみ", "警報音＋発報", "発報のみ", "音声送信", "受信動作", "繰り返し回数", "再発報条件"}
        ' These rows stay disabled until the extended set mode is turned on.
        Assert.All(rows, Sub(t) Assert.False(Setting(f, t).Enabled))
        f.chkExtSetmode.Checked = True
        Assert.All(rows, Sub(t) Assert.True(Setting(f, t).Enabled))
        Assert.Equal("拡張設定使用", Setting(f, "拡張セットモード").SelectedItem)
        Assert.Equal("01", SavedLine(f, "EXT_SETMODE"))
        f.chkExtSetmode.Checked = False
        Assert.All(rows, Sub(t) Assert.False(Setting(f, t).Enabled))
        Assert.Equal("00", SavedLine(f, "EXT_SETMODE"))
        f.Close()
    End Sub

    <Fact>
    Public Sub NameEditingShowsAndHidesTheNames()
        Dim f = StartForm()
        Dim width = f.dgv.Width
        Assert.False(f.chname.Visible OrElse f.dgv2.Visible)
        f.chkEnableNameEdit.Checked = True
        Assert.True(f.chname.Visible AndAlso f.dgv2.Visible)
        ' Showing names widens dgv by exactly the name column's width, and hiding them restores
        ' it.
        Assert.Equal(width + f.chname.Width, f.dgv.Width)
        f.chkEnableNameEdit.Checked = False
        Assert.False(f.chname.Visible OrElse f.dgv2.Visible)
        Assert.Equal(width, f.dgv.Width)
        f.Close()
    End Sub
End Class
