Public Class RadioTests
    Private Function StartOn(radio As Radio) As Form1
        Dim f = StartForm()
        f.cmbCom.SelectedItem = radio.Port
        Return f
    End Function

    Private Function Write(f As Form1) As String
        ' No answers are given, so any message box gets OK and its text is returned; Nothing means
        ' none came up.
        Return WithDialog(Sub() f.WriteALLDataToolStripMenuItem.PerformClick())
    End Function

    Private Function Read(f As Form1) As String
        Return WithDialog(Sub() f.btRead.PerformClick())
    End Function

    ''' <summary>Edits every part in one form, writes it, and reads it into a fresh form.</summary>
    Private Sub WriteThenRead(radio As Radio, withNames As Boolean)
        Dim a = StartOn(radio)
        a.chkEnableNameEdit.Checked = withNames
        EditEverything(a, withNames)
        Dim edited = Snapshot(a, withNames)
        Assert.Null(Write(a))

        ' A second form on the same port reads the memory file the first one wrote.
        Dim b = StartOn(radio)
        b.chkEnableNameEdit.Checked = withNames
        Assert.Null(Read(b))
        Assert.Equal(edited, Snapshot(b, withNames))
        a.Close()
        b.Close()
    End Sub

    <Fact>
    Public Sub WrittenSettingsComeBackIntoAFreshForm()
        Using radio As New Radio("/dev/ttyUSB90")
            WriteThenRead(radio, False)
            ' Address 186 hex holds IDs 010 and 999 low byte first: 10 is 0A00 and 999, hex 03E7,
            ' is E703.
            Assert.Equal("0A00E703", radio.Memory(&H186, 4))
        End Using
    End Sub

    <Fact>
    Public Sub NamesGoOutAndComeBackWithTheIdFlag()
        Using radio As New Radio("/dev/ttyUSB91")
            Dim blank = StartOn(radio)
            blank.chkEnableNameEdit.Checked = True
            Assert.Null(Write(blank))
            blank.Close()
            ' Writing a blank form with names shown leaves 0000 here; after edited names are
            ' written it reads A55A.
            Assert.Equal("0000", radio.Memory(&H3FF0, 2))
            WriteThenRead(radio, True)
            Assert.Equal("A55A", radio.Memory(&H3FF0, 2))
        End Using
    End Sub

    <Fact>
    Public Sub NoAnswerShowsErrorAndGivesTheControlsBack()
        ' Nothing answers at the far end, so neither read nor write gets a reply.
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

    <Theory>
    <InlineData("AL~F0800M")>
    <InlineData("AL~F0500M")>
    <InlineData("AL~F0600M")>
    <InlineData("AL~F3800R")>
    <InlineData("AL~F1000R")>
    <InlineData("AL~F3000R")>
    Public Sub ABlockWithNoReplyShowsError(request As String)
        Using radio As New Radio("/dev/ttyUSB93", unanswered:=request)
            Dim f = StartOn(radio)
            f.chkEnableNameEdit.Checked = True
            Assert.Null(Write(f))
            Assert.Contains("ERROR", Read(f))
            f.Close()
        End Using
    End Sub
End Class
