''' <summary>
''' Checks the state Form1 reaches on load, and that a chosen serial port is stored when the form is
''' deactivated, survives shutdown and a settings reload, and is selected again by a new form.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub LoadFillsTheFormFromTheDefaults()
        Dim f = StartForm()
        ' 97 rows: CH01 to CH82 with row 14 titled 呼出15, then 上空S01 to 上空S15 in rows 82 to 96.
        Assert.Equal(97, f.dgv.RowCount)
        Assert.Equal("CH01", f.dgv.Rows(0).HeaderCell.Value)
        Assert.Equal("呼出15", f.dgv.Rows(14).HeaderCell.Value)
        Assert.Equal("CH82", f.dgv.Rows(81).HeaderCell.Value)
        Assert.Equal("上空S01", f.dgv.Rows(82).HeaderCell.Value)
        Assert.Equal("上空S15", f.dgv.Rows(96).HeaderCell.Value)
        For i = 0 To 96
            Assert.Equal("オフ", f.dgv(0, i).Value)
            Assert.Equal("オフ", f.dgv(1, i).Value)
            Assert.Equal(If(i >= 82, "受信のみ", "5W"), f.dgv(2, i).Value)
            ' Power is fixed at 受信のみ and read-only in rows 82 to 96.
            Assert.Equal(i >= 82, f.dgv(2, i).ReadOnly)
        Next
        ' Row 14 keeps オフ in both of its first two columns and can't be edited.
        Assert.True(f.dgv(0, 14).ReadOnly)
        Assert.True(f.dgv(1, 14).ReadOnly)
        Assert.Equal(97, f.dgvScr.RowCount)
        Assert.Equal("775", f.dgvScr(0, 0).Value)
        Assert.Equal("30097", f.dgvScr(0, 96).Value)
        Assert.Equal(200, f.dgv2.RowCount)
        ' The messages are padded with full-width spaces, trimmed before comparing.
        Assert.Equal("了解しました", f.txtSMS0.Text.TrimEnd("　"c))
        Assert.Equal("連絡ください", f.txtSMS1.Text.TrimEnd("　"c))
        Assert.Equal("出発します", f.txtSMS2.Text.TrimEnd("　"c))
        Assert.Equal("到着しました", f.txtSMS3.Text.TrimEnd("　"c))
        Assert.Equal("CH01", Setting(f, "現チャンネル").SelectedItem)
        Assert.Equal("3", Setting(f, "スケルチ").SelectedItem)
        Assert.Equal("親機", Setting(f, "親機子機切替").SelectedItem)
        Assert.Equal("呼出15", Setting(f, "ﾌﾟﾗｲﾍﾞｰﾄCH設定").SelectedItem)
        Assert.Equal("8", Setting(f, "コントラスト").SelectedItem)
        Assert.Equal("001", Setting(f, "自局ID").SelectedItem)
        Assert.Equal("1秒", Setting(f, "CH切替間隔").SelectedItem)
        Assert.Equal("拡張設定使用せず", Setting(f, "拡張セットモード").SelectedItem)
        Assert.Equal("0.50G (30ﾟ)", Setting(f, "傾斜判定角度").SelectedItem)
        Assert.Equal("送信出力一括", PowSeparate(f).SelectedItem)
        ' Every set-mode combo starts with an item selected.
        Assert.All(Settings(f), Sub(c) Assert.NotEqual(-1, c.SelectedIndex))
        ' One entry per serial port name that the runtime reports.
        Assert.Equal(My.Computer.Ports.SerialPortNames.Count, f.cmbCom.Items.Count)
        f.Close()
    End Sub

    <Fact>
    Public Sub ChosenPortIsKeptAtExitAndSelectedAtTheNextStart()
        ' The non-answering radio only gives the port name a device to exist at.
        Using radio As New Radio("/dev/ttyUSB93", answering:=False)
            Dim f = StartForm()
            f.cmbCom.SelectedItem = radio.Port
            ' The window manager deactivates the form when the user turns to another window.
            GetType(Form).GetMethod("OnDeactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
            ' The port is expected in the settings right after deactivation, before any shutdown.
            Assert.Equal(radio.Port, DPM60_win.My.Settings.comm)

            GetType(ApplicationServices.WindowsFormsApplicationBase).GetMethod("OnShutdown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(DPM60_win.My.Application, Nothing)
            ' Clearing and then reloading shows the value came back from the stored settings
            ' written at shutdown.
            DPM60_win.My.Settings.comm = ""
            DPM60_win.My.Settings.Reload()
            Assert.Equal(radio.Port, DPM60_win.My.Settings.comm)
            Dim nextStart = StartForm()
            Assert.Equal(radio.Port, nextStart.cmbCom.SelectedItem)
            nextStart.Close()
            f.Close()
        End Using
    End Sub
End Class
