Imports DPM60_win

Public Class RadioTests
    Private Function StartOn(radio As Radio) As Form1
        Dim f = StartForm()
        f.cmbCom.SelectedItem = radio.Port
        Return f
    End Function

    Private Function Write(f As Form1) As String
        Return WithDialog(Sub() f.WriteALLDataToolStripMenuItem.PerformClick(), AddressOf ClickOk)
    End Function

    Private Function Read(f As Form1) As String
        Return WithDialog(Sub() f.btRead.PerformClick(), AddressOf ClickOk)
    End Function

    ''' <summary>Every part of the form that Write and Read carry, as one text.</summary>
    Private Function Snapshot(f As Form1) As String
        Dim parts As New List(Of String)
        parts.AddRange(Settings(f).Select(Function(c) CStr(c.SelectedItem)))
        parts.Add(CStr(PowSeparate(f).SelectedItem))
        parts.Add(f.chkExtSetmode.Checked & " " & f.chkPOWall.Checked)
        parts.Add(f.txtOpening.Text)
        parts.AddRange({f.txtSMS0.Text, f.txtSMS1.Text, f.txtSMS2.Text, f.txtSMS3.Text})
        For i = 0 To 96
            parts.Add(f.dgvScr(0, i).Value & " " & f.dgv(0, i).Value & " " & f.dgv(1, i).Value & " " & f.dgv(2, i).Value)
        Next
        Return String.Join(vbLf, parts)
    End Function

    <Fact>
    Public Sub WrittenSettingsComeBackIntoAFreshForm()
        Using radio As New Radio("/dev/ttyUSB90")
            Dim a = StartOn(radio)
            a.chkExtSetmode.Checked = True
            a.chkPOWall.Checked = False
            For Each c In Settings(a).Where(Function(s) s.Enabled)
                c.SelectedIndex = (c.SelectedIndex + 1) Mod c.Items.Count
            Next
            Setting(a, "現チャンネル").SelectedItem = "デュアル"
            Setting(a, "自局ID").SelectedItem = "010"
            Setting(a, "相手局ID").SelectedItem = "999"
            a.txtOpening.Text = "Welcome 無線機 No.1"
            a.txtSMS0.Text = "ABC xyz 123"
            a.txtSMS1.Text = "集合してください"
            a.txtSMS3.Text = "Ｂ班 OK"
            For i = 0 To 96
                a.dgvScr(0, i).Value = CStr(1000 + i * 300)
                If i <> 14 Then
                    a.dgv(0, i).Value = Format(i * 5 + 1, "000")
                    a.dgv(1, i).Value = "ID" & String.Format("{0,2}", i + 1)
                End If
                If i < 82 Then
                    a.dgv(2, i).Value = {"1W", "2W", "5W", "受信のみ"}(i Mod 4)
                End If
            Next
            Dim edited = Snapshot(a)
            Assert.Null(Write(a))
            Assert.Equal("0A00E703", radio.Memory(&H186, 4))

            Dim b = StartOn(radio)
            Assert.Null(Read(b))
            Assert.Equal(edited, Snapshot(b))
            a.Close()
            b.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NamesGoOutAndComeBackWithTheIdFlag()
        Using radio As New Radio("/dev/ttyUSB91")
            Dim a = StartOn(radio)
            a.chkEnableNameEdit.Checked = True
            Assert.Null(Write(a))
            Assert.Equal("0000", radio.Memory(&H3FF0, 2))
            For i = 0 To 96
                a.dgv(3, i).Value = "CH名" & (i + 1)
            Next
            For i = 0 To 199
                a.dgv2(0, i).Value = "ID名前" & Format(i + 1, "000")
            Next
            Assert.Null(Write(a))
            Assert.Equal("A55A", radio.Memory(&H3FF0, 2))

            Dim b = StartOn(radio)
            b.chkEnableNameEdit.Checked = True
            Assert.Null(Read(b))
            For i = 0 To 96
                Assert.Equal("CH名" & (i + 1), b.dgv(3, i).Value)
            Next
            For i = 0 To 199
                Assert.Equal("ID名前" & Format(i + 1, "000"), b.dgv2(0, i).Value)
            Next
            a.Close()
            b.Close()
        End Using
    End Sub

    <Fact>
    Public Sub NoAnswerShowsErrorAndGivesTheControlsBack()
        Using radio As New Radio("/dev/ttyUSB92", answering:=False)
            Dim f = StartOn(radio)
            Assert.Contains("ERROR", Read(f))
            Assert.True(f.btRead.Enabled AndAlso f.cmbCom.Enabled AndAlso f.TabControl1.Enabled)
            Assert.Contains("ERROR", Write(f))
            Assert.True(f.FileToolStripMenuItem.Enabled AndAlso f.WriteToolStripMenuItem.Enabled)
            Assert.False(f.pbar.Visible)
            f.Close()
        End Using
    End Sub
End Class
