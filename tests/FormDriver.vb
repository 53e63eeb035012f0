Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as a user does: the form is shown, and its file dialogs and message boxes are
''' answered when they come up.
''' </summary>
Module FormDriver
    Function StartForm() As Form1
        Dim f As New Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs action and answers the modal dialogs that it shows: the first ones with answers, in
    ''' order, any others with OK. Returns the text and message of those others, or Nothing when
    ''' none came up.
    ''' </summary>
    Function WithDialog(action As Action, ParamArray answers() As Action(Of Form)) As String
        Dim answered As New List(Of Form)
        Dim others As New List(Of String)
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim d = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(o) o.Modal AndAlso Not answered.Contains(o))
                               If d Is Nothing Then Return
                               answered.Add(d)
                               If answered.Count <= answers.Length Then
                                   answers(answered.Count - 1)(d)
                               Else
                                   others.Add(d.Text & vbLf & String.Join(vbLf, d.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(d)))))
                                   ClickOk(d)
                               End If
                           End Sub
        t.Start()
        action()
        t.Dispose()
        Return If(others.Count = 0, Nothing, String.Join(vbLf, others))
    End Function

    Sub ClickOk(d As Form)
        CType(d.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>Types path as the file name in a file dialog and accepts it.</summary>
    Function ChooseFile(path As String) As Action(Of Form)
        Return Sub(d)
                   d.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   ClickOk(d)
               End Sub
    End Function

    Function Save(f As Form1, path As String) As String
        Return WithDialog(Sub() f.SaveToolStripMenuItem.PerformClick(), ChooseFile(path))
    End Function

    Function Open(f As Form1, path As String) As String
        Return WithDialog(Sub() f.OpenToolStripMenuItem.PerformClick(), ChooseFile(path))
    End Function

    ''' <summary>Saves the form to a new .D5E file and returns the value of its line key.</summary>
    Function SavedLine(f As Form1, key As String) As String
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString() & ".D5E")
        Save(f, path)
        Return IO.File.ReadAllLines(path).Single(Function(l) l.StartsWith(key & ":")).Substring(key.Length + 1)
    End Function

    ''' <summary>The set-mode combo under the label titled title.</summary>
    Function Setting(f As Form1, title As String) As ComboBox
        Dim lbl = f.TabSettings.Controls.OfType(Of Label).First(Function(l) l.Text.Trim() = title)
        Return f.TabSettings.Controls.OfType(Of ComboBox).First(Function(c) c.Left = lbl.Left AndAlso c.Top = lbl.Top + 15)
    End Function

    Function Settings(f As Form1) As ComboBox()
        Return f.TabSettings.Controls.OfType(Of ComboBox).ToArray()
    End Function

    ''' <summary>The 送信出力設定 combo, the one set-mode combo on the channel tab.</summary>
    Function PowSeparate(f As Form1) As ComboBox
        Return f.TabCH.Controls.OfType(Of ComboBox).Single()
    End Function

    ''' <summary>Every part of the form that Write, Read, Save and Open carry, as one text.</summary>
    Function Snapshot(f As Form1, withNames As Boolean) As String
        Dim parts As New List(Of String)
        parts.AddRange(Settings(f).Select(Function(c) CStr(c.SelectedItem)))
        parts.Add(CStr(PowSeparate(f).SelectedItem))
        parts.Add(f.chkExtSetmode.Checked & " " & f.chkPOWall.Checked)
        parts.Add(f.txtOpening.Text)
        parts.AddRange({f.txtSMS0.Text, f.txtSMS1.Text, f.txtSMS2.Text, f.txtSMS3.Text})
        For i = 0 To 96
            parts.Add(f.dgvScr(0, i).Value & " " & f.dgv(0, i).Value & " " & f.dgv(1, i).Value & " " & f.dgv(2, i).Value)
        Next
        If withNames Then
            For i = 0 To 96
                parts.Add(CStr(f.dgv(3, i).Value))
            Next
            For i = 0 To 199
                parts.Add(CStr(f.dgv2(0, i).Value))
            Next
        End If
        Return String.Join(vbLf, parts)
    End Function

    ''' <summary>
    ''' Changes every part of the form as a user would: the extended set mode and the power box
    ''' first, as they reset the channel grid, then every set-mode combo, IDs, texts, keys, cells.
    ''' </summary>
    Sub EditEverything(f As Form1, withNames As Boolean)
        f.chkExtSetmode.Checked = True
        f.chkPOWall.Checked = False
        For Each c In Settings(f).Where(Function(s) s.Enabled)
            c.SelectedIndex = (c.SelectedIndex + 1) Mod c.Items.Count
        Next
        Setting(f, "現チャンネル").SelectedItem = "デュアル"
        Setting(f, "自局ID").SelectedItem = "010"
        Setting(f, "相手局ID").SelectedItem = "999"
        f.txtOpening.Text = "Welcome 無線機 No.1"
        f.txtSMS0.Text = "ABC xyz 123"
        f.txtSMS1.Text = "集合してください"
        f.txtSMS3.Text = "Ｂ班 OK"
        For i = 0 To 96
            f.dgvScr(0, i).Value = CStr(1000 + i * 300)
            If i <> 14 Then
                f.dgv(0, i).Value = Format(i * 5 + 1, "000")
                f.dgv(1, i).Value = "ID" & String.Format("{0,2}", i + 1)
            End If
            If i < 82 Then
                f.dgv(2, i).Value = {"1W", "2W", "5W", "受信のみ"}(i Mod 4)
            End If
        Next
        If withNames Then
            For i = 0 To 96
                f.dgv(3, i).Value = "CH名" & (i + 1)
            Next
            For i = 0 To 199
                f.dgv2(0, i).Value = "ID名前" & Format(i + 1, "000")
            Next
        End If
    End Sub
End Module
