Imports DPM60_win

Public Class RadioTests
    Private Function StartOn(radio As Radio) As Form1
        Dim f = StartForm()
        f.cmbCom.SelectedItem = radio.Port
        Return f
    End Function

    Private Function Write(f As Form1) As String
        Return WithDialog(Sub() f.WriteALLDataToolStripMenuItem.PerformClick())
    End Function

    Private Function Read(f As Form1) As String
        Return WithDialog(Sub() f.btRead.PerformClick())
    End Function

    <Fact>
    Public Sub WrittenSettingsComeBackIntoAFreshForm()
        Using radio As New Radio("/dev/ttyUSB90")
            Dim a = StartOn(radio)
            EditEverything(a, False)
            Dim edited = Snapshot(a, False)
            Assert.Null(Write(a))
            Assert.Equal("0A00E703", radio.Memory(&H186, 4))

            Dim b = StartOn(radio)
            Assert.Null(Read(b))
            Assert.Equal(edited, Snapshot(b, False))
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
            EditEverything(a, True)
            Dim edited = Snapshot(a, True)
            Assert.Null(Write(a))
            Assert.Equal("A55A", radio.Memory(&H3FF0, 2))

            Dim b = StartOn(radio)
            b.chkEnableNameEdit.Checked = True
            Assert.Null(Read(b))
            Assert.Equal(edited, Snapshot(b, True))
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
